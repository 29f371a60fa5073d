Namespace SolleVel.WebPages
Partial Public Class MoldMaking
    Inherits BaseClasses.WebPage

End Class
End Namespace
