' Stand-in for the UPS rating service ("shop" rating over HTTP). It reads the AccessRequest and the
' RatingServiceSelectionRequest posted back to back, and rates every service of the destination's
' country from the packages' weights and the distance between the postal codes.
Imports System.Text.RegularExpressions

Public Class Rate
    Implements IHttpHandler

    ' Service code, base charge, charge per pound: US services, then Canadian, then both.
    Private Shared ReadOnly USServices As Object(,) = {{"03", 8D, 0.45D}, {"12", 14D, 0.9D}, {"02", 19D, 1.3D}, {"13", 32D, 2.1D}}
    Private Shared ReadOnly CAServices As Object(,) = {{"11", 12D, 0.6D}, {"02", 22D, 1.2D}, {"13", 30D, 1.7D}, {"01", 45D, 2.6D}}
    Private Shared ReadOnly WorldServices As Object(,) = {{"08", 55D, 3.2D}, {"07", 70D, 4.1D}}

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim body As String = New IO.StreamReader(context.Request.InputStream).ReadToEnd()
        context.Response.ContentType = "text/xml"
        context.Response.Write(Answer(body))
    End Sub

    Private Shared Function Answer(ByVal body As String) As String
        ' Two documents, each with its own declaration: split them at the second one.
        Dim parts As String() = Regex.Split(body, "<\?xml[^>]*\?>")
        If parts.Length < 3 Then Return Failure("10001", "The XML document is not well formed")
        Dim access As New XmlDocument
        Dim rating As New XmlDocument
        Try
            access.LoadXml(parts(1))
            rating.LoadXml(parts(2))
        Catch ex As XmlException
            Return Failure("10001", "The XML document is not well formed")
        End Try

        If Text(access, "//AccessLicenseNumber") <> ConfigurationManager.AppSettings("AccessLicenseNumber") OrElse _
           Text(access, "//UserId") <> ConfigurationManager.AppSettings("UserId") OrElse _
           Text(access, "//Password") <> ConfigurationManager.AppSettings("Password") Then
            Return Failure("250003", "Invalid Access License number")
        End If

        Dim fromCode As String = Text(rating, "//Shipper/Address/PostalCode")
        Dim toCode As String = Text(rating, "//ShipTo/Address/PostalCode")
        Dim toCountry As String = Text(rating, "//ShipTo/Address/CountryCode")
        If toCode = "" Then Return Failure("111210", "The requested service is unavailable between the selected locations")

        Dim weight As Decimal = 0
        For Each node As XmlNode In rating.SelectNodes("//Package/PackageWeight/Weight")
            Dim packageWeight As Decimal
            If Not Decimal.TryParse(node.InnerText, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, packageWeight) OrElse packageWeight <= 0 Then
                Return Failure("111035", "Invalid package weight")
            End If
            weight += Math.Ceiling(packageWeight)
        Next
        If weight = 0 Then Return Failure("111100", "The requested service is unavailable: no packages")

        ' Zone 1 to 8 from the distance between the first three digits (Canada counts as zone 8).
        Dim zone As Integer = 8
        If toCountry = "US" AndAlso IsNumeric(Left(fromCode, 3)) AndAlso IsNumeric(Left(toCode, 3)) Then
            ' UPS takes zones from its own zone charts. This stub uses 1 plus the gap between the
            ' first three postal digits in hundreds, capped at 8. For example, 537 to 902 gives 1
            ' + 365 \ 100 = 4.
            zone = 1 + Math.Min(7, Math.Abs(CInt(Left(fromCode, 3)) - CInt(Left(toCode, 3))) \ 100)
        End If

        Dim result As New Text.StringBuilder("<RatingServiceSelectionResponse><Response><ResponseStatusCode>1</ResponseStatusCode><ResponseStatusDescription>Success</ResponseStatusDescription></Response>")
        For Each services In {If(toCountry = "US", USServices, CAServices), WorldServices}
            For i As Integer = 0 To services.GetLength(0) - 1
                ' UPS prices from its published rates. This stub uses the fixed table above plus
                ' 10 % per zone above 1. For example, service 03 for 10 lb in zone 4 costs (8 +
                ' 4.5) × 1.3 = 16.25.
                Dim charge As Decimal = (CDec(services(i, 1)) + CDec(services(i, 2)) * weight) * (1 + 0.1D * (zone - 1))
                result.Append("<RatedShipment><Service><Code>" & CStr(services(i, 0)) & "</Code></Service><BillingWeight><Weight>" & weight.ToString(Globalization.CultureInfo.InvariantCulture) & _
                              "</Weight></BillingWeight><TotalCharges><CurrencyCode>USD</CurrencyCode><MonetaryValue>" & _
                              Math.Round(charge, 2).ToString("0.00", Globalization.CultureInfo.InvariantCulture) & "</MonetaryValue></TotalCharges></RatedShipment>")
            Next
        Next
        Return result.Append("</RatingServiceSelectionResponse>").ToString()
    End Function

    Private Shared Function Text(ByVal document As XmlDocument, ByVal path As String) As String
        Dim node As XmlNode = document.SelectSingleNode(path)
        Return If(node Is Nothing, "", node.InnerText.Trim)
    End Function

    Private Shared Function Failure(ByVal code As String, ByVal description As String) As String
        Return "<RatingServiceSelectionResponse><Response><ResponseStatusCode>0</ResponseStatusCode><Error><ErrorSeverity>Hard</ErrorSeverity><ErrorCode>" & _
               code & "</ErrorCode><ErrorDescription>" & description & "</ErrorDescription></Error></Response></RatingServiceSelectionResponse>"
    End Function
End Class
