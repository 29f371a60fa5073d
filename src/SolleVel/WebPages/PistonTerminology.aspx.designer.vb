Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class PistonTerminology
End Class
End Namespace
