Namespace SolleVel.WebPages
Partial Public Class Events
    Inherits ZenmeVo.SolleVel.BaseClasses.WebPage
End Class
End Namespace
