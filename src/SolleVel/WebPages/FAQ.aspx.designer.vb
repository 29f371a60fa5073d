Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class FAQ
End Class
End Namespace
