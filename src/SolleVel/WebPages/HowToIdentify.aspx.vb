Namespace SolleVel.WebPages
Partial Public Class HowToIdentify
    Inherits BaseClasses.WebPage

End Class
End Namespace
