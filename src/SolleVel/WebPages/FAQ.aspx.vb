Namespace SolleVel.WebPages
Partial Public Class FAQ
    Inherits BaseClasses.WebPage

End Class
End Namespace
