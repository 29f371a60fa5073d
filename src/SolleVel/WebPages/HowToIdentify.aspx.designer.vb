Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class HowToIdentify
End Class
End Namespace
