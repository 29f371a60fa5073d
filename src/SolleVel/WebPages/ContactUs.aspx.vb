Namespace SolleVel.WebPages
Partial Public Class ContactUs
    Inherits ZenmeVo.SolleVel.BaseClasses.WebPage
End Class
End Namespace
