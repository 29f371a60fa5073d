' Page class with no members of its own, relying wholly on BaseClasses.WebPage.
Namespace SolleVel.WebPages
Public Class WaterSnow
    Inherits BaseClasses.WebPage

End Class
End Namespace
