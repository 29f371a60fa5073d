Imports System.Net
Imports System.Xml.Linq

''' <summary>
''' The ERP's web service /WebOrderMaint.asmx, called as the ERP calls it: SOAP 1.1 envelopes with the
''' AuthHeaderVB header, answers read from the response, the database and the mail files.
''' Seed (db/seed_orders.sql): 2001, 2002 pending; 2003 processing (SO-6003); 2004 shipped; 2005 canceled;
''' SPRING25 used by 2002 and 2004.
''' </summary>
Public Class WebServiceTests

    ''' <summary>
    ''' Service namespace: it qualifies every request element, and joined with "/" and the method
    ''' name it also forms the SOAPAction header.
    ''' </summary>
    Private Const Ns As String = "http://203.0.113.10/ShopWeb/WebOrderMaint"
    ''' <summary>
    ''' SOAP 1.1 envelope namespace, used to build Envelope, Header and Body and to recognise a
    ''' soap:Fault in an answer.
    ''' </summary>
    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

    ' Calls a method with arguments given as name, value pairs (a DataSet goes as its schema and diffgram);
    ' user Nothing sends no header. Returns the body's element: the response, or soap:Fault.
    Private Shared Function CallAs(user As String, password As String, method As String, ParamArray args() As Object) As XElement
        ' Converting to XNamespace lets ws + name build qualified element names.
        Dim ws As XNamespace = Ns
        Dim parameters As New List(Of XElement)
        ' Arguments come in pairs: the even index is the parameter name and the next one is its
        ' value, so args must have an even length. With no arguments the method element is sent
        ' empty.
        For i = 0 To args.Length - 1 Step 2
            ' Any value that is not a DataSet becomes the element's content, so an Integer such as
            ' an order id is sent as its text.
            Dim ds = TryCast(args(i + 1), DataSet)
            If ds Is Nothing Then
                parameters.Add(New XElement(ws + CStr(args(i)), args(i + 1)))
            Else
                ' The schema goes before the diffgram, as a serialized DataSet is laid out. Both
                ' are parsed back into elements so they nest as XML instead of being escaped as
                ' text.
                Dim schema As New IO.StringWriter, data As New IO.StringWriter
                ds.WriteXmlSchema(schema)
                ds.WriteXml(data, XmlWriteMode.DiffGram)
                parameters.Add(New XElement(ws + CStr(args(i)), XDocument.Parse(schema.ToString()).Root, XDocument.Parse(data.ToString()).Root))
            End If
        Next
        ' When user is Nothing the header is Nothing, and XElement skips Nothing content, so the
        ' envelope carries no Header element at all. An empty password still sends an empty
        ' Password element.
        Dim header = If(user Is Nothing, Nothing, New XElement(Soap + "Header", New XElement(ws + "AuthHeaderVB",
                        New XElement(ws + "Username", user), New XElement(ws + "Password", password))))
        Dim envelope As New XElement(Soap + "Envelope", header, New XElement(Soap + "Body", New XElement(ws + method, parameters)))
        Dim answer As String
        Using client As New WebClient
            client.Headers("Content-Type") = "text/xml; charset=utf-8"
            ' The action is quoted. For "DeleteCoupons" it is a double quote, then Ns &
            ' "/DeleteCoupons", then a closing quote.
            client.Headers("SOAPAction") = """" & Ns & "/" & method & """"
            Try
                answer = client.UploadString(Site.Root & "/WebOrderMaint.asmx", envelope.ToString())
            Catch ex As WebException When ex.Response IsNot Nothing
                answer = New IO.StreamReader(ex.Response.GetResponseStream()).ReadToEnd()
            End Try
        End Using
        ' The first child of Body is the method's response element on success, or soap:Fault on
        ' failure.
        Return XDocument.Parse(answer).Root.Element(Soap + "Body").Elements().First()
    End Function

    ''' <summary>
    ''' Calls as the seeded admin and fails the test on any fault. The caller's args array is passed
    ''' through whole to CallAs's ParamArray.
    ''' </summary>
    Private Shared Function CallService(method As String, ParamArray args() As Object) As XElement
        Dim answer = CallAs("admin", "admin123", method, args)
        Assert.NotEqual(Soap + "Fault", answer.Name)
        Return answer
    End Function

    ' The rows of a DataSet answer's table, as elements with one child per column.
    Private Shared Function Rows(answer As XElement, table As String) As List(Of XElement)
        ' Matches elements named after the table with no namespace, at any depth. This finds the
        ' diffgram's rows without walking its structure, and the schema part has no elements of
        ' that name.
        Return answer.Descendants(XName.Get(table)).ToList()
    End Function

    ''' <summary>
    ''' A column missing from a row yields Nothing in the array, because the XElement-to-String
    ''' conversion returns Nothing for a missing element.
    ''' </summary>
    Private Shared Function Column(rows As List(Of XElement), name As String) As String()
        Return rows.Select(Function(r) CStr(r.Element(name))).ToArray()
    End Function

    ' A new order of the retail customer (status 1), with an ERP order id unless Nothing.
    Private Shared Function NewOrder(erpOrderID As String, Optional poNumber As String = "", Optional billEmail As String = "rita@racer.example",
                                     Optional shipEmail As String = "rita@racer.example") As Integer
        ' The values bind in order to @V0 to @V3. nullif turns the empty string that replaces a
        ' Nothing ERP id into SQL NULL. RETURNING hands back the new OrderID.
        Return CInt(Query("INSERT INTO tblOrders (CustomerID, OrderStatusID, PONumber, BillEmail, ShipEmail, ERPOrderID) " &
                          "VALUES (3, 1, @V0, @V1, @V2, nullif(@V3, '')) RETURNING OrderID", poNumber, billEmail, shipEmail, If(erpOrderID, "")))
    End Function

    Private Shared Function NewErpID() As String
        ' "SO-T" plus 12 hex digits of a new Guid gives a 16-character id, distinct per test.
        Return "SO-T" & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    Private Shared Function NewCoupon() As String
        ' "T" plus 10 upper-case hex digits gives an 11-character code. Each test gets its own
        ' coupon row, so deleting or rewriting it leaves the seeded coupons alone.
        Dim code = "T" & Guid.NewGuid().ToString("N").Substring(0, 10).ToUpper()
        Query("INSERT INTO tblCoupons (CouponID, CouponName, CouponAmount) VALUES (@V0, 'Test coupon', 5)", code)
        Return code
    End Function

    ' The shipment mails about an order written since the given time.
    Private Shared Function ShipmentMails(since As Date, orderID As Integer) As List(Of String)
        ' The \b after the id keeps order 2001 from matching a mail about order 20011. Only mails
        ' written after since count.
        Return Site.MailsSince(since).Where(Function(m) Text.RegularExpressions.Regex.IsMatch(m, "Subject: Northwind Parts Shipment Notification For Order Confirmation#: " & orderID & "\b")).ToList()
    End Function

    ' A closed-orders DataSet as the ERP sends it: OrderID, ERPOrderNo, TrackingNumber, status, SendEmail, e-mails.
    Private Shared Function ClosedOrders(ParamArray rows()() As Object) As DataSet
        Dim ds As New DataSet
        ' Rows are added by position, so the column order here must match the order of values in
        ' each row array.
        Dim table = ds.Tables.Add("ClosedOrders")
        table.Columns.Add("OrderID", GetType(Integer))
        ' Columns added without a type are String, so SendEmail takes "Y"/"N".
        table.Columns.Add("ERPOrderNo")
        table.Columns.Add("TrackingNumber")
        table.Columns.Add("WebOrderStatusID", GetType(Integer))
        table.Columns.Add("SendEmail")
        table.Columns.Add("BillEmail")
        table.Columns.Add("ShipEmail")
        For Each row In rows
            table.Rows.Add(row)
        Next
        Return ds
    End Function

    <Fact>
    Public Sub OrderSearchFiltersByPONumberAndStatus()
        ' "PO-77" finds the seeded "PO-7731", so the PO filter matches part of the number. Status
        ' 1 restricts the result to pending orders.
        Dim answer = CallService("ReturnWebOrdersSearch", "poNumber", "PO-77", "orderStatusID", "1")
        Assert.Equal({"2001"}, Column(Rows(answer, "Table1"), "OrderID"))
        Assert.Equal({"PO-7731"}, Column(Rows(answer, "Table1"), "PONumber"))
    End Sub

    <Fact>
    Public Sub CouponSearchFindsTheCouponsACustomersOrdersUsed()
        ' Dates go as M/d/yyyy text, and the range spans the seeded coupon use.
        Dim answer = CallService("ReturnCouponSearch", "calmeroUserID", "retail", "issuedFromDate", "3/1/2026", "issuedToDate", "3/31/2026")
        Assert.Equal({"SPRING25"}, Column(Rows(answer, "Table1"), "CouponID"))
    End Sub

    <Fact>
    Public Sub CouponDetailsComeWithTheOrdersThatUsedIt()
        Dim answer = CallService("ReturnCouponDetails", "couponID", "SPRING25")
        ' Amounts come back as text with four decimals.
        Assert.Equal({"25.0000"}, Column(Rows(answer, "tblCoupons"), "CouponAmount"))
        ' The order of the two ids is part of the assertion.
        Assert.Equal({"2002", "2004"}, Column(Rows(answer, "tblCouponOrders"), "OrderID"))
    End Sub

    <Fact>
    Public Sub InsertCouponsIssuesThatManyCodes()
        ' A random batch name isolates these rows from earlier runs.
        Dim name = "Batch " & Guid.NewGuid().ToString("N").Substring(0, 8)
        CallService("InsertCoupons", "name", name, "description", "Mailer", "issuedate", "2026-12-01", "expirationDate", "2027-01-31",
                    "couponAmount", "7.50", "numCoupons", "3")
        ' count(DISTINCT) = 3 proves three different codes were created, each with the given
        ' amount, status 1 and dates.
        Assert.Equal(3, CInt(Query("SELECT count(DISTINCT CouponID) FROM tblCoupons WHERE CouponName = @V0 AND CouponAmount = 7.5 " &
                                   "AND CouponStatusID = 1 AND IssueDate = '2026-12-01' AND ExpirationDate = '2027-01-31'", name)))
    End Sub

    <Fact>
    Public Sub DeleteCouponsRemovesIt()
        Dim code = NewCoupon()
        CallService("DeleteCoupons", "couponID", code)
        Assert.Equal(0, CInt(Query("SELECT count(*) FROM tblCoupons WHERE CouponID = @V0", code)))
    End Sub

    <Fact>
    Public Sub UpdateCouponsRewritesIt()
        Dim code = NewCoupon()
        CallService("UpdateCoupons", "couponID", code, "name", "Renamed", "description", "Changed", "status", "2",
                    "issuedate", "2026-11-01T00:00:00", "expirationDate", "2027-02-28T00:00:00", "couponAmount", "12.25", "numCoupons", "1")
        ' The money column prints as 12.2500, and only the date part of the expiration is
        ' compared.
        Assert.Equal("Renamed|Changed|2|12.2500|2027-02-28", CStr(Query("SELECT CouponName || '|' || Description || '|' || CouponStatusID || '|' || " &
                     "CouponAmount || '|' || ExpirationDate::date FROM tblCoupons WHERE CouponID = @V0", code)))
    End Sub

    <Fact>
    Public Sub ProcessingOrdersAreTheOnesTheErpHasTaken()
        ' This method takes no arguments, so the body element is empty.
        Dim ids = Column(Rows(CallService("ReturnProcessingWebOrders"), "Table1"), "OrderID")
        Assert.Contains("2003", ids)
        Assert.DoesNotContain("2001", ids)
        Assert.DoesNotContain("2004", ids)
    End Sub

    <Fact>
    Public Sub PendingOrdersComeWithTheirLines()
        Dim answer = CallService("ReturnPendingWebOrdersDS")
        Dim orders = Column(Rows(answer, "tblOrders"), "OrderID")
        Assert.Contains("2001", orders)
        Assert.DoesNotContain("2003", orders)
        ' The expected line order is PS-4030 then GK-4000.
        Assert.Equal({"PS-4030", "GK-4000"}, Column(Rows(answer, "tblOrderItems").Where(Function(r) CStr(r.Element("OrderID")) = "2001").ToList(), "ItemID"))
    End Sub

    <Fact>
    Public Sub OrderDetailsGiveTheOrderHeader()
        ' This answer is an object rather than a DataSet, so its fields sit in the service
        ' namespace and are looked up with ws.
        Dim cart = CallService("ReturnWebOrderDetails", "orderID", "2001").Elements().First()
        Dim ws As XNamespace = Ns
        Assert.Equal("PO-7731", CStr(cart.Element(ws + "PONumber")))
        Assert.Equal("dealer@northwind.example", CStr(cart.Element(ws + "BillEmail")))
        Assert.Equal("UPS Ground", CStr(cart.Element(ws + "ShipMethodDesc")))
        Assert.Equal(921.55D, CDec(cart.Element(ws + "GrandTotal")))
    End Sub

    <Fact>
    Public Sub OrderItemsGiveTheLines()
        Dim lines = Rows(CallService("ReturnWebOrderItems", "orderID", "2002"), "Table1")
        Assert.Equal({"WP-0927", "SPRING25"}, Column(lines, "ItemID"))
        Assert.Equal({"2 Each", "1 Each"}, Column(lines, "QTYOptionDesc"))
        Assert.Equal({"37.0000", "-25.0000"}, Column(lines, "ExtendedAmount"))
    End Sub

    <Fact>
    Public Sub ErpOrderDetailsGiveTheErpView()
        ' Single also asserts that exactly one row came back.
        Dim row = Rows(CallService("ReturnERPOrderDetails", "orderID", "2003"), "Table1").Single()
        Assert.Equal("SO-6003", CStr(row.Element("ERPOrderID")))
        Assert.Equal("C1001", CStr(row.Element("ERPCustID")))
        Assert.Equal("UPSGND", CStr(row.Element("ShipmentMethodCode")))
    End Sub

    ' The mail goes when the order is shipped (3) and had no tracking number before the update.
    <Theory>
    <InlineData(3, "", 1, "A tracking number was not available")>
    <InlineData(3, "1Z999AA10123456817", 1, "InquiryNumber=1Z999AA10123456817")>
    <InlineData(1, "", 0, "")>
    Public Sub UpdateErpOrderDetailsStoresTheAnswerAndMailsTheShipment(status As Integer, tracking As String, mails As Integer, text As String)
        ' The order starts without an ERP id, so the id stored afterwards comes from this call.
        Dim orderID = NewOrder(Nothing)
        Dim erpID = NewErpID()
        ' Taken before the call, so only mails written by it count.
        Dim since = Date.Now
        CallService("UpdateERPOrderDetails", "orderID", orderID, "orderStatusID", status, "shipTrackingNumber", tracking,
                    "masOrderID", erpID, "masCustomerID", "C2002")
        ' A Boolean joins as "True"/"False", matching the CASE, so ShipDate must be set exactly
        ' when status is 3. Status 1 expects "1||SO-T…|C2002|False". A NULL in any concatenated
        ' column would make the whole string NULL, so empty tracking must be stored as "".
        Assert.Equal(status & "|" & tracking & "|" & erpID & "|C2002|" & (status = 3),
                     CStr(Query("SELECT OrderStatusID || '|' || ShipTrackingNumber || '|' || ERPOrderID || '|' || ERPCustomerID || '|' || " &
                                "CASE WHEN ShipDate IS NULL THEN 'False' ELSE 'True' END FROM tblOrders WHERE OrderID = @V0", orderID)))
        Dim sent = ShipmentMails(since, orderID)
        Assert.Equal(mails, sent.Count)
        If mails > 0 Then Assert.Contains(text, sent(0))
    End Sub

    <Fact>
    Public Sub UpdatePendingMarksTheListedOrdersAsTaken()
        ' The third order is the control that must stay pending.
        Dim first = NewOrder(Nothing), second = NewOrder(Nothing), other = NewOrder(Nothing)
        ' Ids are sent as one comma-separated string.
        CallService("UpdatePendingWebOrders", "orderList", first & "," & second)
        Dim pending = Column(Rows(CallService("ReturnPendingWebOrdersDS"), "tblOrders"), "OrderID")
        Assert.DoesNotContain(first.ToString(), pending)
        Assert.DoesNotContain(second.ToString(), pending)
        Assert.Contains(other.ToString(), pending)
        ' Marking orders as taken assigns them no ERP id.
        Assert.Equal("", CStr(Query("SELECT ERPOrderID FROM tblOrders WHERE OrderID = @V0", first)))
    End Sub

    ' Both orders are closed, only the one with SendEmail "Y" is mailed (to the bill and the ship address).
    <Fact>
    Public Sub ClosedOrdersGetTrackingShipDateStatusAndTheirMails()
        Dim mailedErp = NewErpID(), quietErp = NewErpID()
        ' Distinct bill and ship addresses make the two mails to the same order tell apart.
        Dim mailed = NewOrder(mailedErp, "", "bill@racer.example", "ship@racer.example"), quiet = NewOrder(quietErp)
        Dim since = Date.Now
        CallService("UpdateClosedWebOrders", "dsClosedOrders", ClosedOrders(
                    {mailed, mailedErp, "1Z999AA10123456828", 3, "Y", "bill@racer.example", "ship@racer.example"},
                    {quiet, quietErp, "794612340002", 3, "N", "rita@racer.example", "rita@racer.example"}))
        ' ShipDate is set to today, and Date.Today formatted yyyy-MM-dd matches the text of
        ' ShipDate::date.
        Assert.Equal("3|1Z999AA10123456828|" & Date.Today.ToString("yyyy-MM-dd"), CStr(Query("SELECT OrderStatusID || '|' || ShipTrackingNumber || '|' || ShipDate::date FROM tblOrders WHERE OrderID = @V0", mailed)))
        Assert.Equal("3|794612340002", CStr(Query("SELECT OrderStatusID || '|' || ShipTrackingNumber FROM tblOrders WHERE OrderID = @V0", quiet)))
        Dim sent = ShipmentMails(since, mailed)
        Assert.Equal(2, sent.Count)
        Assert.Contains(sent, Function(m) m.Contains("To: bill@racer.example"))
        Assert.Contains(sent, Function(m) m.Contains("To: ship@racer.example"))
        Assert.Empty(ShipmentMails(since, quiet))
    End Sub

    <Theory>
    <InlineData("rita@racer.example", True)>
    <InlineData("not an address", False)>
    Public Sub SendSmtpEmailAnswersWhetherTheMailWent(recipient As String, sent As Boolean)
        ' A unique subject lets the count find this call's mail alone.
        Dim subject = "Note " & Guid.NewGuid().ToString("N")
        Dim since = Date.Now
        Dim answer = CallService("SendSMTPEmail", "emailFrom", "erp@northwindparts.example", "emailTo", recipient, "emailSubject", subject, "emailBody", "Your parts are on the way.")
        ' The response element's first child holds the Boolean result.
        Assert.Equal(sent, CBool(answer.Elements().First()))
        Assert.Equal(If(sent, 1, 0), Site.MailsSince(since).Where(Function(m) m.Contains("Subject: " & subject)).Count())
    End Sub

    <Theory>
    <InlineData("ReturnWebOrdersSearch", Nothing, Nothing)>
    <InlineData("ReturnProcessingWebOrders", "dealer", "dealer123")>
    <InlineData("DeleteCoupons", "admin", "wrong")>
    <InlineData("UpdatePendingWebOrders", Nothing, Nothing)>
    <InlineData("SendSMTPEmail", "admin", "")>
    Public Sub ACallerOtherThanTheAdminIsRefused(method As String, user As String, password As String)
        ' No arguments are needed, since the refusal is expected before any parameter matters. The
        ' cases cover no header, another user, a wrong password and an empty password.
        Dim answer = CallAs(user, password, method)
        Assert.Equal(Soap + "Fault", answer.Name)
        ' faultstring has no namespace in a SOAP 1.1 fault, so it is looked up by its plain name.
        Assert.Contains("Access To Web Service Denied", CStr(answer.Element("faultstring")))
    End Sub

    ' The shipment mail links the carrier's tracking page: UPS for "1Z...", FedEx for digits, else no link.
    <Theory>
    <InlineData("1Z999AA10123456839", "http://wwwapps.ups.com/etracking/tracking.cgi?TypeOfInquiryNumber=T&InquiryNumber=1Z999AA10123456839")>
    <InlineData("794612340003", "http://www.fedex.com/Tracking?action=track&language=english&last_action=alttrack&ascend_header=1&cntry_code=us&initial=x&mps=y&tracknumbers=794612340003")>
    <InlineData("LTL-4471", "A tracking number was not available when this message was sent")>
    Public Sub TheShipmentMailLinksTheCarrier(tracking As String, text As String)
        Dim erpID = NewErpID()
        Dim orderID = NewOrder(erpID)
        Dim since = Date.Now
        ' Bill and ship addresses are equal here, and Single below expects that to produce one
        ' mail, not two.
        CallService("UpdateClosedWebOrders", "dsClosedOrders", ClosedOrders({orderID, erpID, tracking, 3, "Y", "rita@racer.example", "rita@racer.example"}))
        Dim mail = ShipmentMails(since, orderID).Single()
        Assert.Contains(text, mail)
        Assert.Equal(text.StartsWith("http"), mail.Contains("http://"))
    End Sub

    ' The subject ends with the order number, and with " And PO#:<PO>" when the order has a PO number.
    <Theory>
    <InlineData("PO-8812", " And PO#:PO-8812")>
    <InlineData("", "")>
    Public Sub TheShipmentMailSubjectCarriesThePONumber(poNumber As String, ending As String)
        Dim orderID = NewOrder(Nothing, poNumber)
        Dim since = Date.Now
        ' Status 3 triggers the shipment mail, and the empty tracking number does not stop it.
        CallService("UpdateERPOrderDetails", "orderID", orderID, "orderStatusID", 3, "shipTrackingNumber", "", "masOrderID", NewErpID(), "masCustomerID", "")
        ' The trailing vbCrLf proves nothing follows the order number when the PO is empty.
        Assert.Contains("Subject: Northwind Parts Shipment Notification For Order Confirmation#: " & orderID & ending & vbCrLf, ShipmentMails(since, orderID).Single())
    End Sub

End Class
