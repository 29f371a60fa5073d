Namespace SolleVel.WebPages
    Public Class _PageTemplate
        Inherits ZenmeVo.SolleVel.BaseClasses.WebPage
    End Class
End Namespace
