' Carries UPS shipping prices per service level and the request's status and error details as
' plain public fields.
Namespace SolleVel.BusinessClasses
Public Class ShipPrices
    Public UPSNextDay As Double
    Public UPS2Day As Double
    Public UPS3Day As Double
    Public UPSGrnd As Double
    Public UPSExpress As Double
    Public UPSExpedite As Double
    Public UPSRequestStatus As String
    Public UPSErrorCode As String
    Public UPSErrorDesc As String
    Public UPSErrorSeverity As String
End Class
End Namespace
