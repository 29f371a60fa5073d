Namespace SolleVel.WebPages
Partial Public Class PinOffset
    Inherits BaseClasses.WebPage

End Class
End Namespace
