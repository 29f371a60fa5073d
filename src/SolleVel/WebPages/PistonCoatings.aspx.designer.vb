Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class PistonCoatings
End Class
End Namespace
