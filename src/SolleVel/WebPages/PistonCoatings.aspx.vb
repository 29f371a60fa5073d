Namespace SolleVel.WebPages
Partial Public Class PistonCoatings
    Inherits BaseClasses.WebPage

End Class
End Namespace
