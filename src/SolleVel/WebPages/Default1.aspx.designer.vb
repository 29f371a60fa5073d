Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class _Default
End Class
End Namespace
