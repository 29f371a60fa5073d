Namespace SolleVel.WebPages
Partial Public Class PistonTerminology
    Inherits BaseClasses.WebPage

End Class
End Namespace
