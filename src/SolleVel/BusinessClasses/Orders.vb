Imports ZenmeVo.SolleVel.BaseClasses

Namespace SolleVel.BusinessClasses
''' <summary>
''' Order data access built on DataLayer. Each method either sets up a stored-procedure command with
''' named parameters and runs it through the inherited helpers, or calls RunStoredProcedure
''' directly. Results come back as an ID, a DataSet, a live reader or a filled CartDetails. Shipment
''' emails are sent from here when an order reaches status 3.
''' </summary>
Public Class Orders
    Inherits DataLayer

    ''' <summary>
    ''' Inserts an order for the given cart and returns the new order ID, taken from the stored
    ''' procedure's return value. Card fields are passed through exactly as given; no card check
    ''' happens here, and ValidateCCNumber is a separate call.
    ''' </summary>
    Public Function InsertOrder(ByVal cartID As Integer, _
                ByVal customerID As Integer, _
                ByVal ccTypeID As Integer, _
                ByVal ccName As String, _
                ByVal ccNumber As String, _
                ByVal ccExpDate As String, _
                ByVal ccCSCNo As String, _
                ByVal paymentMethodID As Integer, _
                ByVal orderPlacedID As String, _
                ByVal comment As String) As Integer

        Try
            CreateCommand("spwcOrderInsertOrder")
            AddParameter("CartID", cartID)
            AddParameter("CustomerID", customerID)
            AddParameter("CCTypeID", ccTypeID)
            AddParameter("CCName", ccName)
            AddParameter("CCNumber", ccNumber)
            AddParameter("CCExpDate", ccExpDate)
            AddParameter("CCCSCNo", ccCSCNo)
            AddParameter("PaymentMethodID", paymentMethodID)
            AddParameter("OrderPlacedID", orderPlacedID)
            AddParameter("Comment", comment)

            Dim iNewOrderID As Integer
            iNewOrderID = RunCommand(OutputType.ReturnValue)

            ' A return value of zero or less is treated as failure and turned into an exception,
            ' so a caller that gets a value back always gets a positive ID.
            If iNewOrderID > 0 Then
                Return iNewOrderID
            Else
                Throw New Exception("Invalid Order Returned From SP")
            End If

        Catch ex As Exception
            ' A bare Throw passes the original exception on with its stack trace intact.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Reads the first row of the order-details procedure into a Hashtable and copies each column
    ''' by name into a new CartDetails. A key missing from the table makes the Hashtable indexer
    ''' return Nothing, and the SafeCast helpers then receive that Nothing.
    ''' </summary>
    Public Function ReturnOrderDetails(ByVal orderID As Integer) As ShoppingCart.CartDetails
        Try
            ' Lookup keys are the procedure's column names, and the default Hashtable comparer
            ' matches them case-sensitively. Some keys differ from the property names, for example
            ' ShipmentMethodDesc fills ShipMethodDesc, so renaming a column means changing the key
            ' here.
            Dim ht As Hashtable = GetFirstRowAsHashTable(RunStoredProcedure("spwcOrderReturnOrderDetails", "OrderID", orderID))

            Dim oCart As New ShoppingCart.CartDetails

            oCart.CustomerID = WebHelpers.SafeCastInteger(ht("CustomerID"))

            oCart.BillFirstName = WebHelpers.SafeCastString(ht("BillFirstName"))
            oCart.BillLastName = WebHelpers.SafeCastString(ht("BillLastName"))
            oCart.BillAddressLine1 = WebHelpers.SafeCastString(ht("BillAddressLine1"))
            oCart.BillAddressLine2 = WebHelpers.SafeCastString(ht("BillAddressLine2"))
            oCart.BillCity = WebHelpers.SafeCastString(ht("BillCity"))
            oCart.BillStateProvinceAbbr = WebHelpers.SafeCastString(ht("BillStateProvinceAbbr"))
            oCart.BillCountryName = WebHelpers.SafeCastString(ht("BillCountryName"))
            oCart.BillCountyName = WebHelpers.SafeCastString(ht("BillCountyName"))
            oCart.BillStateProvinceID = WebHelpers.SafeCastString(ht("BillStateProvinceID"))
            oCart.BillPostalCode = WebHelpers.SafeCastString(ht("BillPostalCode"))
            oCart.BillPhone = WebHelpers.SafeCastString(ht("BillPhone"))
            oCart.BillEmail = WebHelpers.SafeCastString(ht("BillEmail"))

            oCart.ShipFirstName = WebHelpers.SafeCastString(ht("ShipFirstName"))
            oCart.ShipLastName = WebHelpers.SafeCastString(ht("ShipLastName"))
            oCart.ShipAddressLine1 = WebHelpers.SafeCastString(ht("ShipAddressLine1"))
            oCart.ShipAddressLine2 = WebHelpers.SafeCastString(ht("ShipAddressLine2"))
            oCart.ShipCity = WebHelpers.SafeCastString(ht("ShipCity"))
            oCart.ShipStateProvinceAbbr = WebHelpers.SafeCastString(ht("ShipStateProvinceAbbr"))
            oCart.ShipCountryName = WebHelpers.SafeCastString(ht("ShipCountryName"))
            oCart.ShipCountryID = WebHelpers.SafeCastInteger(ht("ShipCountryID"))
            oCart.ShipCountyName = WebHelpers.SafeCastString(ht("ShipCountyName"))
            ' On the billing side, BillStateProvinceID goes through SafeCastString. The shipping
            ' ID instead goes through an integer cast before ToString, so it becomes the text of
            ' the cast number rather than the raw column value.
            oCart.ShipStateProvinceID = WebHelpers.SafeCastInteger(ht("ShipStateProvinceID")).ToString
            oCart.ShipPostalCode = WebHelpers.SafeCastString(ht("ShipPostalCode"))
            oCart.ShipPhone = WebHelpers.SafeCastString(ht("ShipPhone"))
            oCart.ShipEmail = WebHelpers.SafeCastString(ht("ShipEmail"))

            oCart.ShipMethodDesc = WebHelpers.SafeCastString(ht("ShipmentMethodDesc"))
            oCart.ShipMethodCode = WebHelpers.SafeCastString(ht("ShipmentMethodCode"))

            oCart.PaymentMethodDesc = WebHelpers.SafeCastString(ht("PaymentMethodDesc"))
            oCart.PaymentMethodID = WebHelpers.SafeCastInteger(ht("PaymentMethodID"))

            ' Money fields are read as decimals and taken as stored. The GST, PST and HST amounts
            ' sit beside TaxAmount, and no total is recomputed, so GrandTotal is the stored value.
            oCart.SubTotal = WebHelpers.SafeCastDecimal(ht("SubTotal"))
            oCart.Discount = WebHelpers.SafeCastDecimal(ht("Discount"))
            oCart.TaxAmount = WebHelpers.SafeCastDecimal(ht("TaxAmount"))
            oCart.GSTTaxAmount = WebHelpers.SafeCastDecimal(ht("GSTTaxAmount"))
            oCart.PSTTaxAmount = WebHelpers.SafeCastDecimal(ht("PSTTaxAmount"))
            oCart.HSTTaxAmount = WebHelpers.SafeCastDecimal(ht("HSTTaxAmount"))
            oCart.ShipCost = WebHelpers.SafeCastDecimal(ht("ShipCost"))
            oCart.GrandTotal = WebHelpers.SafeCastDecimal(ht("GrandTotal"))

            oCart.PONumber = WebHelpers.SafeCastString(ht("PONumber"))

            oCart.ShipTrackingNumber = WebHelpers.SafeCastString(ht("ShipTrackingNumber"))

            Return oCart

        Catch ex As Exception
            ' Failures from the read or the casts are rethrown to the caller.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Passes every search filter as a string exactly as received, leaving blank-filter handling
    ''' and date parsing to the stored procedure. The resulting reader is buffered into a DataSet.
    ''' </summary>
    Public Function ReturnWebOrdersSearch(ByVal orderID As String, ByVal poNumber As String, ByVal webUserID As String, ByVal ERPCustID As String, ByVal Email As String, ByVal fromDate As String, ByVal toDate As String, ByVal orderStatusID As String) As DataSet
        Try
            CreateCommand("spwcOrderReturnWebOrdersSearch")
            AddParameter("OrderID", orderID)
            AddParameter("PONumber", poNumber)
            AddParameter("UserID", webUserID)
            AddParameter("ERPCustID", ERPCustID)
            AddParameter("Email", Email)
            AddParameter("FromDate", fromDate)
            AddParameter("ToDate", toDate)
            AddParameter("OrderStatusID", orderStatusID)

            Return ConvertDataReaderToDataSet(RunCommand(OutputType.ReturnReader))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ReturnProcessingWebOrders() As DataSet
        Try
            ' The procedure takes no parameters; its reader is buffered into a DataSet.
            Return ConvertDataReaderToDataSet(RunStoredProcedure("spwcOrderReturnProcessingWebOrders"))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs two procedures, one for pending orders and one for their items. GetNestedData combines
    ''' them into tables tblOrders and tblOrderItems, related on OrderID.
    ''' </summary>
    Public Function ReturnPendingWebOrdersDS() As DataSet
        Try
            Dim ParentTable As String = "tblOrders"
            Dim ParentSelect As String = "Exec spwcOrderReturnPendingOrdersParent"
            Dim ChildTable As String = "tblOrderItems"
            Dim ChildSelect As String = "Exec spwcOrderReturnPendingOrdersChild"
            Dim KeyColumn As String = "OrderID"
            Return GetNestedData(ParentTable, ParentSelect, ChildTable, ChildSelect, KeyColumn, Common.NestedData)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ReturnERPOrderInfo(ByVal orderID As Integer) As DataSet
        Try
            ' ERP information for one order, buffered from the reader into a DataSet.
            Return ConvertDataReaderToDataSet(RunStoredProcedure("spwcOrderReturnERPOrderInfo", "OrderID", orderID))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes the ERP status, tracking number and IDs for an order. It then emails the customer if
    ''' this update sets status 3 while the order had no tracking number before.
    ''' </summary>
    Public Sub UpdateERPOrderInfo(ByVal orderID As Integer, ByVal orderStatusID As Integer, ByVal shipTrackingNumber As String, ByVal erpOrderID As String, ByVal erpCustomerID As String)
        Try
            ' The order is read before the update, so the check below sees its earlier tracking number
            Dim myOrders As New Orders
            Dim oCart As ShoppingCart.CartDetails
            ' The read uses a separate Orders instance and finishes before this instance builds
            ' its own update command below.
            oCart = myOrders.ReturnOrderDetails(orderID)

            CreateCommand("spwcOrderUpdateERPOrderInfo")
            AddParameter("OrderID", orderID)
            AddParameter("OrderStatusID", orderStatusID)
            AddParameter("ShipTrackingNumber", shipTrackingNumber)
            AddParameter("ERPOrderID", erpOrderID)
            AddParameter("ERPCustomerID", erpCustomerID)
            ' IgnoreRows runs the update without reading any rows back.
            RunCommand(OutputType.IgnoreRows)

            ' Check to See if Orders status has been updated to Shipped and had no Tracking Number before
            If WebHelpers.SafeCastString(oCart.ShipTrackingNumber) = "" And orderStatusID = 3 Then

                ' The email goes out even when the new tracking number is blank, and
                ' SendTrackingNumber then uses its no-tracking wording. Because the check uses the
                ' earlier value, a later update at status 3 with a changed number sends nothing.
                SendTrackingNumber(orderID, shipTrackingNumber, oCart.BillEmail, oCart.ShipEmail)

            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Applies closed-order results from the ERP side. All rows become one batch of UPDATE
    ''' statements run as a single command, and emails are sent only after that command finishes.
    ''' </summary>
    Public Sub UpdateClosedWebOrders(ByVal dsClosedOrders As DataSet)
        Try
            Dim sSQL As String = ""

            ' Each row adds one statement keyed on the right-trimmed ERPOrderID. Single quotes are
            ' doubled, so a tracking number O'1 is written as 'O''1'. ShipDate uses the sortable
            ' "s" pattern yyyy-MM-ddTHH:mm:ss, and every row in a batch gets the same timestamp
            ' text only if Now does not change between rows.
            For Each drow As DataRow In dsClosedOrders.Tables(0).Rows
                sSQL = sSQL & "Update tblOrders Set ShipTrackingNumber = '" & Replace(WebHelpers.SafeCastString(drow("TrackingNumber")), "'", "''") & "', " & _
                        "ShipDate = '" & Now.ToString("s") & "', OrderStatusID = " & WebHelpers.SafeCastInteger(drow("WebOrderStatusID")) & _
                        " Where RTRIM(ERPOrderID) = '" & Replace(WebHelpers.SafeCastString(drow("ERPOrderNo")), "'", "''") & "'; "
            Next

            ' Every row shares this one command, so an exception from it leaves the method before
            ' any email is sent.
            CreateSQLCommand(sSQL)
            RunCommand(OutputType.IgnoreRows)

            ' Send Emails to Customers notifying them of TrackingNumber in their order status response
            For Each drow As DataRow In dsClosedOrders.Tables(0).Rows
                ' Mail is sent only for rows flagged "Y" that carry status 3. The addresses and
                ' the tracking number come from the row itself.
                If WebHelpers.SafeCastString(drow("SendEmail")) = "Y" And WebHelpers.SafeCastInteger(drow("WebOrderStatusID")) = 3 Then
                    SendTrackingNumber(WebHelpers.SafeCastInteger(drow("OrderID")), WebHelpers.SafeCastString(drow("TrackingNumber")), _
                                       WebHelpers.SafeCastString(drow("BillEmail")), WebHelpers.SafeCastString(drow("ShipEmail")))
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds a plain-text shipment notice whose body depends on the form of the tracking number.
    ''' The PO number is added to the subject when the order has one, and the notice is mailed to
    ''' the billing and shipping addresses.
    ''' </summary>
    Public Sub SendTrackingNumber(ByVal orderID As Integer, ByVal trackingNumber As String, ByVal billEmail As String, ByVal shipEmail As String)
        Dim sEmailBody As String = ""

        Try
            Dim myOrders As New Orders
            Dim oCart As ShoppingCart.CartDetails
            ' The order is loaded here only for its PO number.
            oCart = myOrders.ReturnOrderDetails(orderID)

            ' Determine type of tracking number being sent and create tracking link for email
            If InStr(trackingNumber, "1Z") > 0 Then

                ' UPS Tracking # contains 1Z
                sEmailBody = sEmailBody & "Dear Valued Customer," & vbCrLf & vbCrLf
                ' InStr finds 1Z anywhere in the number, not just at the start, so AB1Z9 also gets
                ' the UPS link.
                sEmailBody = sEmailBody & "Your order placed via www.northwindparts.example has been shipped. You can track your package(s) by going to our website and logging into the 'My Account' area or you can simply click or paste the link below into your web browser." & vbCrLf & vbCrLf
                ' The tracking number is inserted into the link unchanged.
                sEmailBody = sEmailBody & "http://wwwapps.ups.com/etracking/tracking.cgi?TypeOfInquiryNumber=T&InquiryNumber=" & trackingNumber & vbCrLf & vbCrLf
                sEmailBody = sEmailBody & "Thank you for shopping with us," & vbCrLf & vbCrLf & "Northwind Parts Inc." & vbCrLf & "www.northwindparts.example"

            ElseIf IsNumeric(trackingNumber.Trim()) Then

                ' FedEx Tracking #
                sEmailBody = sEmailBody & "Dear Valued Customer," & vbCrLf & vbCrLf
                ' This branch is reached only when IsNumeric accepts the trimmed number, such as
                ' 123456789012, and that number does not contain 1Z.
                sEmailBody = sEmailBody & "Your order placed via www.northwindparts.example has been shipped. You can track your package(s) by going to our website and logging into the 'My Account' area or you can simply click or paste the link below into your web browser." & vbCrLf & vbCrLf
                sEmailBody = sEmailBody & "http://www.fedex.com/Tracking?action=track&language=english&last_action=alttrack&ascend_header=1&cntry_code=us&initial=x&mps=y&tracknumbers=" & trackingNumber & vbCrLf & vbCrLf
                sEmailBody = sEmailBody & "Thank you for shopping with us," & vbCrLf & vbCrLf & "Northwind Parts Inc." & vbCrLf & "www.northwindparts.example"
            Else
                ' Unrecognized Tracking # format.  Do not include tracking number in email
                sEmailBody = sEmailBody & "Dear Valued Customer," & vbCrLf & vbCrLf
                ' Empty or unrecognised numbers fall through to here, for example ABC123, and the
                ' tracking number is left out of the body.
                sEmailBody = sEmailBody & "Your order placed via www.northwindparts.example has been shipped. A tracking number was not available when this message was sent, but please contact us if you desire tracking information." & vbCrLf & vbCrLf
                sEmailBody = sEmailBody & "Thank you for shopping with us," & vbCrLf & vbCrLf & "Northwind Parts Inc." & vbCrLf & "www.northwindparts.example"
            End If


            ' Append PO Number to Email Notification Subject Line if exists
            Dim sEmailSubjectExtension As String

            ' Example: order 1234 with PO number A7 gives the subject suffix "1234 And PO#:A7".
            ' With an empty PO the suffix is just "1234".
            If oCart.PONumber.Length > 0 Then
                sEmailSubjectExtension = orderID.ToString & " And PO#:" & oCart.PONumber
            Else
                sEmailSubjectExtension = orderID.ToString
            End If

            Dim sEmailSubject As String = "Northwind Parts Shipment Notification For Order Confirmation#: " & sEmailSubjectExtension

            ' The comparison is exact and case-sensitive. Identical addresses get one mail, but
            ' addresses differing only in letter case get two.
            If billEmail = shipEmail Then
                WebHelpers.SendSMTPMail("orders@northwindparts.example", shipEmail, "", sEmailSubject, sEmailBody)
            Else
                WebHelpers.SendSMTPMail("orders@northwindparts.example", billEmail, "", sEmailSubject, sEmailBody)
                WebHelpers.SendSMTPMail("orders@northwindparts.example", shipEmail, "", sEmailSubject, sEmailBody)
            End If

        Catch ex As Exception
            ' A caught exception whose Err.Number is 5 ends the method silently, and no mail goes
            ' to any recipient not yet reached. Every other failure is rethrown.
            If Err.Number = 5 Then
                ' Ignore the failure
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Hands the whole order list to the procedure as one string parameter. Its format is whatever
    ''' that procedure expects.
    ''' </summary>
    Public Sub UpdatePendingWebOrders(ByVal orderList As String)
        Try
            CreateCommand("spwcOrderUpdatePendingWebOrders")
            AddParameter("OrderList", orderList)
            RunCommand(OutputType.IgnoreRows)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Function ReturnOrderItems(ByVal orderID As Integer) As SqlClient.SqlDataReader
        Try
            ' Returns the live SqlDataReader itself, so the caller owns it and must close it when
            ' done.
            Return RunStoredProcedure("spwcOrderReturnOrderItems", "OrderID", orderID)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ReturnOrderItemsDS(ByVal orderID As Integer) As DataSet
        Try
            ' Same procedure as ReturnOrderItems, but the rows come back buffered in a DataSet
            ' instead of as a reader.
            Return ConvertDataReaderToDataSet(RunStoredProcedure("spwcOrderReturnOrderItems", "OrderID", orderID))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ReturnCustomerOrders(ByVal customerID As Integer) As SqlClient.SqlDataReader
        Try
            ' Returns a live reader over a customer's orders; the caller closes it.
            Return RunStoredProcedure("spwcOrderReturnCustomerOrders", "CustomerID", customerID)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Checks a card number against its stated type, first by prefix and length and then with the
    ''' Luhn checksum. The method never throws, because any exception inside it returns False.
    ''' </summary>
    Public Function ValidateCCNumber(ByVal ccType As Integer, ByVal ccNumber As String) As Boolean

        Try

            ' Only strings that IsNumeric accepts go on to the checks; anything with letters
            ' returns False straight away.
            If IsNumeric(ccNumber) Then

                'Check for Discover
                If Left(ccNumber, 4) = "6011" Then
                    ' Prefix 6011 requires 16 digits and type 2. This prefix is tested first, so a
                    ' 6011 number never reaches the later prefix tests.
                    If Not Len(ccNumber) = 16 Or Not ccType = 2 Then
                        Return False
                    End If
                    'Check for Diners
                ElseIf CInt(Left(ccNumber, 3)) >= 300 And CInt(Left(ccNumber, 3)) <= 305 Or Left(ccNumber, 2) = "36" Or Left(ccNumber, 2) = "38" Then
                    ' And binds tighter than Or, so the prefix test reads as 300 to 305, or 36, or
                    ' 38. Each of those matches requires 14 digits and type 4.
                    If Not Len(ccNumber) = 14 Or Not ccType = 4 Then
                        Return False
                    End If
                    'Check for AMEX
                ElseIf Left(ccNumber, 2) = "34" Or Left(ccNumber, 2) = "37" Then
                    ' Prefixes 34 or 37 need 15 digits and type 1.
                    If Not Len(ccNumber) = 15 Or Not ccType = 1 Then
                        Return False
                    End If
                    'Check for Mastercard
                ElseIf CInt(Left(ccNumber, 2)) >= 51 And CInt(Left(ccNumber, 2)) <= 55 Then
                    ' Two-digit prefixes 51 to 55 need 16 digits and type 3.
                    If Not Len(ccNumber) = 16 Or Not ccType = 3 Then
                        Return False
                    End If
                    'Check for Visa
                ElseIf Left(ccNumber, 1) = "4" Then
                    ' A leading 4 allows 13 or 16 digits and requires type 5.
                    If (Not Len(ccNumber) = 13 And Not Len(ccNumber) = 16) Or Not ccType = 5 Then
                        Return False
                    End If
                Else
                    'Not Discover,Diners,AMEX,Mastercard,or Visa
                    Return False
                End If

                ' If ccNumber passes above sanity checks.
                ' implement Luhn formula protocol for credit card number verification
                Dim lArrayNums(Len(ccNumber)) As Integer
                ' lArrayNums is indexed by 1-based digit position and sized one past the length.
                ' Slot 0 stays zero; it is read when the first digit is unpaired in an odd-length
                ' number.
                Dim x As Integer
                Dim y As Integer

                ' Doubles every second digit, starting from the second-to-last and moving toward
                ' the front, and stores each result at that digit's position. For 16 digits these
                ' are positions 15, 13 and so on down to 1.
                For y = Len(ccNumber) - 1 To 1 Step -2
                    lArrayNums(y) = Mid(ccNumber, y, 1) * 2
                Next y

                Dim lTotal As Integer
                lTotal = 0

                Dim nStart As Integer

                ' The plain digits are the other half: positions 2 to 16 for 16 digits, or 1 to 15
                ' for 15 digits, so the last digit is never doubled.
                If Len(ccNumber) Mod 2 = 0 Then
                    nStart = 2
                Else
                    nStart = 1
                End If

                Dim z As Integer
                For z = nStart To Len(ccNumber) Step 2
                    lTotal = lTotal + Mid(ccNumber, z, 1)
                    ' Each plain digit at z is paired with the doubled digit just before it.
                    ' Doubled values of 10 or more add their two digits, so 16 counts as 1+6=7.
                    x = lArrayNums(z - 1)
                    If x < 10 Then
                        lTotal = lTotal + x
                    Else
                        lTotal = lTotal + Left(x, 1) + Right(x, 1)
                    End If
                Next z

                ' Example: for 4111111111111111 the doubled digits give 8 plus seven 2s, which is
                ' 22, and the eight plain 1s give 8. The total of 30 is a multiple of 10, so the
                ' result is True.
                If Not (lTotal Mod 10 = 0) Then
                    Return False
                Else
                    Return True
                End If

            Else
                ' Credit Card Number contains non-numeric characters
                Return False
            End If

        Catch ex As Exception
            ' Any conversion error ends here as False, for example a non-digit character that
            ' IsNumeric let through reaching the digit arithmetic.
            Return False
        End Try

    End Function

End Class
End Namespace
