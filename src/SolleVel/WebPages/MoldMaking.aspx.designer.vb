Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class MoldMaking
End Class
End Namespace
