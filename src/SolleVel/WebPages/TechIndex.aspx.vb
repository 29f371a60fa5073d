Namespace SolleVel.WebPages
Partial Public Class TechIndex
    Inherits BaseClasses.WebPage

End Class
End Namespace
