Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports ZenmeVo.SolleVel.BusinessClasses
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' ASMX service class. ASP.NET creates a new instance for each request, so sHeader holds only the
''' current caller's credentials.
''' </summary>
<WebService(Namespace:="http://203.0.113.10/ShopWeb/WebOrderMaint")> _
Public Class WebOrderMaint
    Inherits System.Web.Services.WebService
    ''' <summary>
    ''' ASP.NET fills this from the incoming SOAP header named in each method's SoapHeader attribute
    ''' before the method body runs. It stays Nothing when the request has no such header, and every
    ''' web method treats that as denial.
    ''' </summary>
    Public sHeader As AuthHeaderVB
#Region " Component Designer Generated Code "

    'Required by the Component Designer
    Private components As IContainer

    ''' <summary>
    ''' Runs once per request. It builds the designer container that Dispose later releases.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call
    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose call releases the container. Calls with disposing False skip
        ' the managed components.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New ComponentModel.Container
    End Sub

#End Region
    ''' <summary>
    ''' Every web method in this class uses the same gate: reject a missing header, check the
    ''' credentials with verifyCaller, then hand off to a business class. Any exception thrown
    ''' reaches the client as a SOAP fault. The search filters arrive as strings and pass through
    ''' unchanged, so parsing and empty-filter handling happen in Orders.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Function ReturnWebOrdersSearch(ByVal orderID As String, ByVal poNumber As String, ByVal calmeroUserID As String, ByVal ERPCustID As String, ByVal Email As String, ByVal fromDate As String, ByVal toDate As String, ByVal orderStatusID As String) As DataSet
        ' Built before the credential check, so the Orders constructor runs even for callers who
        ' are then refused.
        Dim order As New Orders
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing) Then
            Throw (New Exception("Access To Web Service Denied"))
        Else
            username = sHeader.Username
            password = sHeader.Password
            ' Access requires verifyCaller to return exactly 1. Any other value is refused,
            ' including 0 for blank credentials or a failed lookup.
            If Me.verifyCaller(username, password) = 1 Then
                Return order.ReturnWebOrdersSearch(orderID, poNumber, calmeroUserID, ERPCustID, Email, fromDate, toDate, orderStatusID)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        End If
    End Function

    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Function ReturnCouponSearch(ByVal couponID As String, ByVal couponName As String, ByVal calmeroUserID As String, ByVal ERPCustID As String, ByVal Email As String, ByVal issuedFromDate As String, ByVal issuedToDate As String, ByVal expireFromDate As String, ByVal expireToDate As String, ByVal couponStatusID As String) As DataSet
        ' Declared without New. The Coupons object is created only after the caller passes the
        ' check.
        Dim coupon As Coupons
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing) Then
            Throw (New Exception("Access To Web Service Denied"))
        Else
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                coupon = New Coupons
                Return coupon.ReturnCouponSearch(couponID, couponName, calmeroUserID, ERPCustID, Email, issuedFromDate, issuedToDate, expireFromDate, expireToDate, couponStatusID)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        End If
    End Function

    <WebMethod(), _
    SoapHeader("sHeader")> _
   Public Function ReturnCouponDetails(ByVal couponID As String) As DataSet
        Dim coupon As Coupons
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing) Then
            Throw (New Exception("Access To Web Service Denied"))
        Else
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                coupon = New Coupons
                Return coupon.ReturnCouponDetails(couponID)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        End If
    End Function

    ''' <summary>
    ''' The header test is written the other way round from the query methods, but the result is the
    ''' same. A missing header and bad credentials both throw the same message, so the client cannot
    ''' tell which check failed.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
   Public Sub InsertCoupons(ByVal name As String, ByVal description As String, ByVal issuedate As Date, ByVal expirationDate As Date, ByVal couponAmount As Decimal, ByVal numCoupons As Integer)
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing = False) Then
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                Dim coupon As Coupons
                coupon = New Coupons
                coupon.InsertCoupons(name, description, issuedate, expirationDate, couponAmount, numCoupons)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        Else
            Throw (New Exception("Access To Web Service Denied"))
        End If

    End Sub

    ''' <summary>
    ''' Returns nothing on success. The client learns of failure only through an exception from
    ''' Coupons or the denial fault.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
   Public Sub DeleteCoupons(ByVal couponID As String)
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing = False) Then
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                Dim coupon As Coupons
                coupon = New Coupons
                coupon.DeleteCoupons(couponID)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        Else
            Throw (New Exception("Access To Web Service Denied"))
        End If

    End Sub

    ''' <summary>
    ''' The status value arrives as a string while the dates, amount and count are typed. SOAP
    ''' deserialization therefore rejects a malformed date or decimal before this body runs.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Sub UpdateCoupons(ByVal couponID As String, ByVal name As String, ByVal description As String, ByVal status As String, ByVal issuedate As Date, ByVal expirationDate As Date, ByVal couponAmount As Decimal, ByVal numCoupons As Integer)
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing = False) Then
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                Dim coupon As Coupons
                coupon = New Coupons
                coupon.UpdateCoupons(couponID, name, description, status, issuedate, expirationDate, couponAmount, numCoupons)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        Else
            Throw (New Exception("Access To Web Service Denied"))
        End If

    End Sub

    ''' <summary>
    ''' Takes no filters. Which orders are returned is decided entirely inside Orders.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Function ReturnProcessingWebOrders() As DataSet
        Dim order As New Orders
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing) Then
            Throw (New Exception("Access To Web Service Denied"))
        Else
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                Return order.ReturnProcessingWebOrders()
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        End If
    End Function

    ''' <summary>
    ''' Same gate as the other queries. The DataSet comes straight from Orders without being changed
    ''' here.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Function ReturnPendingWebOrdersDS() As DataSet
        Dim order As New Orders
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing) Then
            Throw (New Exception("Access To Web Service Denied"))
        Else
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                Return order.ReturnPendingWebOrdersDS()
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        End If
    End Function


    ''' <summary>
    ''' Returns the customer ID that Customers finds for the username and password hash. It returns
    ''' 0 on blank input or any exception. The password is encoded as UTF-16 (Encoding.Unicode)
    ''' before SHA-1, so a stored hash must be made the same way: "ab" hashes the four bytes 61 00
    ''' 62 00, not two bytes.
    ''' </summary>
    Private Function verifyCaller(ByVal username As String, ByVal password As String) As Integer
        Try
            ' VB compares Nothing as an empty string here. A missing username or password
            ' therefore also returns 0, with no lookup.
            If username > "" And password > "" Then
                Dim hasher As SHA1 = SHA1.Create
                Dim pwBytes As Byte() = hasher.ComputeHash(Encoding.Unicode.GetBytes(password))
                Dim oCustomer As New Customers
                ' Passes the raw 20-byte SHA-1 digest rather than a text form of it.
                Return oCustomer.ReturnCustomerID(username, pwBytes)
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Returns a ShoppingCart.CartDetails object instead of a DataSet. Its public members decide
    ''' the XML the client receives.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Function ReturnWebOrderDetails(ByVal orderID As Integer) As ShoppingCart.CartDetails
        Dim ordersObj As Orders
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing) Then
            Throw (New Exception("Access To Web Service Denied"))
        Else
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                ordersObj = New Orders
                Return ordersObj.ReturnOrderDetails(orderID)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        End If
    End Function

    ''' <summary>
    ''' orderID is typed Integer, so a non-numeric value fails during SOAP deserialization rather
    ''' than inside Orders.
    ''' </summary>
    <WebMethod(), _
 SoapHeader("sHeader")> _
    Public Function ReturnWebOrderItems(ByVal orderID As Integer) As DataSet
        Dim ordersObj As Orders
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing) Then
            Throw (New Exception("Access To Web Service Denied"))
        Else
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                ordersObj = New Orders
                Return ordersObj.ReturnOrderItemsDS(orderID)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        End If
    End Function


    ''' <summary>
    ''' Reads through ReturnERPOrderInfo. UpdateERPOrderDetails writes through the matching
    ''' UpdateERPOrderInfo.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Function ReturnERPOrderDetails(ByVal orderID As Integer) As DataSet
        Dim ordersObj As Orders
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing) Then
            Throw (New Exception("Access To Web Service Denied"))
        Else
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                ordersObj = New Orders
                Return ordersObj.ReturnERPOrderInfo(orderID)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        End If
    End Function

    ''' <summary>
    ''' All five values go to Orders as received. Any check of status IDs, tracking numbers or the
    ''' two external IDs happens there.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Sub UpdateERPOrderDetails(ByVal orderID As Integer, ByVal orderStatusID As Integer, ByVal shipTrackingNumber As String, ByVal masOrderID As String, ByVal masCustomerID As String)
        Dim order As Orders
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing = False) Then
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                order = New Orders
                order.UpdateERPOrderInfo(orderID, orderStatusID, shipTrackingNumber, masOrderID, masCustomerID)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        Else
            Throw (New Exception("Access To Web Service Denied"))
        End If

    End Sub


    ''' <summary>
    ''' The order list travels as one string. Its format is parsed by Orders, not here.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Sub UpdatePendingWebOrders(ByVal orderList As String)
        Dim order As Orders
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing = False) Then
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                order = New Orders
                order.UpdatePendingWebOrders(orderList)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        Else
            Throw (New Exception("Access To Web Service Denied"))
        End If

    End Sub


    ''' <summary>
    ''' Accepts a whole DataSet from the client. A Nothing DataSet is passed on to Orders without a
    ''' check.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Sub UpdateClosedWebOrders(ByVal dsClosedOrders As DataSet)
        Dim order As Orders
        Dim username As String
        Dim password As String
        If (sHeader Is Nothing = False) Then
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                order = New Orders
                order.UpdateClosedWebOrders(dsClosedOrders)
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        Else
            Throw (New Exception("Access To Web Service Denied"))
        End If

    End Sub

    ''' <summary>
    ''' Unlike the other methods, a failed send does not raise a fault: any exception from Email
    ''' becomes False. A failed credential check still throws. The third argument to SendSMTPMail is
    ''' always an empty string.
    ''' </summary>
    <WebMethod(), _
    SoapHeader("sHeader")> _
    Public Function SendSMTPEmail(ByVal emailFrom As String, ByVal emailTo As String, ByVal emailSubject As String, ByVal emailBody As String) As Boolean
        Dim username As String
        Dim password As String
        If sHeader Is Nothing Then
            Throw (New Exception("Access To Web Service Denied"))
        Else
            username = sHeader.Username
            password = sHeader.Password
            If Me.verifyCaller(username, password) = 1 Then
                Dim mailObj As New Email
                Try
                    mailObj.SendSMTPMail(emailFrom, emailTo, "", emailSubject, emailBody)
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            Else
                'Party too dangerous to let in
                Throw (New Exception("Access To Web Service Denied"))
            End If
        End If
    End Function

End Class


''' <summary>
''' SOAP header type that clients send with each call. The password travels as the client supplied
''' it and is hashed only on the server, in verifyCaller.
''' </summary>
Public Class AuthHeaderVB
    Inherits SoapHeader
    Public Username As String
    Public Password As String
End Class
