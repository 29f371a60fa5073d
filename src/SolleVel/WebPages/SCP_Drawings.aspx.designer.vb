Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class SCP_Drawings
End Class
End Namespace
