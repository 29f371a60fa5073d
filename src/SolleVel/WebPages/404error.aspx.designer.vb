Namespace SolleVel.WebPages
    Public Class _404Error
        Inherits ZenmeVo.SolleVel.BaseClasses.WebPage
    End Class
End Namespace
