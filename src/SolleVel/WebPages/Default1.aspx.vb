Namespace SolleVel.WebPages
Partial Public Class _Default
    Inherits ZenmeVo.SolleVel.BaseClasses.WebPage

End Class
End Namespace
