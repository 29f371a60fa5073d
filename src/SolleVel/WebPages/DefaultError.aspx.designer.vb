Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class DefaultError
End Class
End Namespace
