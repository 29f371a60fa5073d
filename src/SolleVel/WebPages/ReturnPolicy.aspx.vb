' This empty page class takes all its behavior from SolleVel.BaseClasses.WebPage.
Namespace SolleVel.WebPages
Public Class ReturnPolicy
    Inherits SolleVel.BaseClasses.WebPage

End Class
End Namespace
