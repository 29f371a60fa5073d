' Declares a page class that adds no members to its WebPage base.
Namespace SolleVel.WebPages
Public Class MyOrdersDetail
    Inherits ZenmeVo.SolleVel.BaseClasses.WebPage

End Class
End Namespace
