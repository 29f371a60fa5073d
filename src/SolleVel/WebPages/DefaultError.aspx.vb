Namespace SolleVel.WebPages
Partial Public Class DefaultError
Inherits ZenmeVo.SolleVel.BaseClasses.WebPage

End Class
End Namespace
