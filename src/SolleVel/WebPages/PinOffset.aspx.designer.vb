Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class PinOffset
End Class
End Namespace
