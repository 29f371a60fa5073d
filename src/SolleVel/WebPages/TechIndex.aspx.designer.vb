Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class TechIndex
End Class
End Namespace
