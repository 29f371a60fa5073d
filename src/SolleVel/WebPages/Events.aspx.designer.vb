Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class Events
End Class
End Namespace
