Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class ContactUs
End Class
End Namespace
