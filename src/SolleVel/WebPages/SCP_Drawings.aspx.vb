Namespace SolleVel.WebPages
Partial Public Class SCP_Drawings
    Inherits BaseClasses.WebPage

End Class
End Namespace
