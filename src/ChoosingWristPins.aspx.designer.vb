Option Strict On
Option Explicit On

Partial Public Class ChoosingWristPins
End Class
