' Prices a cart's shipping by combining live UPS rates with a database ship-cost grid.
' ReturnTotalShipQuote gathers the items to be rated, packs their weight into packages of up to 50
' lb and hands them to ReturnUPSShipQuote. ReturnUPSShipQuote builds the XML body with
' CreateUPSRequest, posts it through MSXML2 and maps the returned service codes into a ShipPrices
' object. Sales not covered by those items are priced with ReturnShippingCostGrid, and those costs
' are added to the UPS prices. When UPS fails, the failure is logged with LogUPSError and the grid
' price is used instead.
#Region " Imports "

Imports System.Web
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text
Imports System.Security
Imports MSXML2

#End Region

Namespace SolleVel.BusinessClasses
''' <summary>
''' Reads its UPS settings and conversions from WebHelpers. Uses the inherited CreateCommand,
''' AddParameter and RunCommand for the stored procedure call.
''' </summary>
Public Class Shipping
    Inherits BaseClasses.DataLayer

    ''' <summary>
    ''' Builds the request body as two XML documents joined together: the access block carrying the
    ''' credentials, then the rating request. RequestOption "shop" asks for rates on every service
    ''' in one call. Each row of the first table of dsPackageInfo becomes one package.
    ''' </summary>
    Private Function CreateUPSRequest(ByVal shipFromPostalCode As String, ByVal shipToPostalCode As String, ByVal dsPackageInfo As DataSet) As String
        Try
            Dim sbRequestString As New StringBuilder
            sbRequestString.Append("<?xml version=""1.0""?>")
            sbRequestString.Append("<AccessRequest xml:lang='en-US'>")
            sbRequestString.Append("<AccessLicenseNumber>" & WebHelpers.UPSRatesNServiceLC & "</AccessLicenseNumber><UserId>" & WebHelpers.UPSRatesNServiceUN & "</UserId><Password>" & WebHelpers.UPSRatesNServicePW & "</Password></AccessRequest>")
            ' The rating request starts its own XML declaration right after the access block, so
            ' the body is two documents sent back to back.
            sbRequestString.Append("<?xml version=""1.0""?>")
            sbRequestString.Append("<RatingServiceSelectionRequest xml:lang=""en-US"">")
            sbRequestString.Append("     <Request>")
            sbRequestString.Append("          <RequestAction>Rate</RequestAction><RequestOption>shop</RequestOption>")
            sbRequestString.Append("     </Request>")
            sbRequestString.Append("     <PickupType><Code>01</Code></PickupType>")
            sbRequestString.Append("     <Shipment>")

            ' The destination country is chosen from the postal code alone. With hyphens removed,
            ' an all-digit value is treated as a US ZIP and cut to five digits, so "12345-6789"
            ' becomes "123456789" and then "12345". Anything else, such as "K1A 0B6", is sent as a
            ' Canadian code with a different origin ZIP.
            shipToPostalCode = shipToPostalCode.Replace("-", "")
            If IsNumeric(shipToPostalCode) Then
                shipToPostalCode = Left(shipToPostalCode, 5)
                sbRequestString.Append("          <Shipper><Address><PostalCode>" & WebHelpers.UPSShipFromZipUS & "</PostalCode><CountryCode>US</CountryCode></Address></Shipper>")
                ' Only the caller's postal code is escaped before it is placed in the XML. Both
                ' branches mark the destination as residential.
                sbRequestString.Append("          <ShipTo><Address><PostalCode>" & SecurityElement.Escape(shipToPostalCode) & "</PostalCode><CountryCode>US</CountryCode><ResidentialAddressIndicator>1</ResidentialAddressIndicator></Address></ShipTo>")
            Else
                sbRequestString.Append("          <Shipper><Address><PostalCode>" & WebHelpers.UPSShipFromZipCN & "</PostalCode><CountryCode>US</CountryCode></Address></Shipper>")
                sbRequestString.Append("          <ShipTo><Address><PostalCode>" & SecurityElement.Escape(shipToPostalCode) & "</PostalCode><CountryCode>CA</CountryCode><ResidentialAddressIndicator>1</ResidentialAddressIndicator></Address></ShipTo>")
            End If

            ' Weights are written as the row's text form of ShipWeight. ReturnTotalShipQuote
            ' supplies rows of at most 50 each.
            For Each dr As DataRow In dsPackageInfo.Tables(0).Rows
                sbRequestString.Append("      <Package><PackagingType><Code>02</Code></PackagingType><PackageWeight><Weight>" & dr("ShipWeight").ToString & "</Weight></PackageWeight></Package>")
            Next

            sbRequestString.Append("     </Shipment>")
            sbRequestString.Append("</RatingServiceSelectionRequest>")
            Return sbRequestString.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Posts the request synchronously and parses the reply into a ShipPrices object. Each service
    ''' price is the UPS total charge multiplied by ShipSurchargePct. UPSRequestStatus carries "1"
    ''' from UPS on success, the UPS status on an error reply, or "0" when the reply could not be
    ''' read; the error fields hold the matching code, description and severity.
    ''' </summary>
    Private Function ReturnUPSShipQuote(ByVal shipFromPostalCode As String, ByVal shipToPostalCode As String, ByVal dsPackageInfo As DataSet) As ShipPrices
        Dim objXMLHTTP As MSXML2.ServerXMLHTTP
        Dim objXMLDom As MSXML2.DOMDocument40
        Dim objResponse As Object
        Dim ErrorCode As String = ""
        Dim ErrorDesc As String = ""
        Dim ErrorSeverity As String = ""
        Dim objRateResponse As Hashtable
        Dim objShipPrices As ShipPrices
        Dim oNode As MSXML2.IXMLDOMNode
        Dim oNodes As MSXML2.IXMLDOMNodeList
        Dim ResponseStatusCode As String = ""
        Try
            objXMLHTTP = New MSXML2.ServerXMLHTTPClass()
            ' The four values are the resolve, connect, send and receive timeouts in milliseconds,
            ' so each phase may take up to 30 seconds.
            objXMLHTTP.setTimeouts(30000, 30000, 30000, 30000)
            ' The False argument makes the call synchronous, so send blocks until the reply
            ' arrives or a timeout is hit.
            objXMLHTTP.open("POST", WebHelpers.UPSRatesNServiceURL, False)
            objXMLHTTP.setRequestHeader("Content-Type", "application/x-www-form-urlencoded")
            objXMLHTTP.send(CreateUPSRequest(shipFromPostalCode, shipToPostalCode, dsPackageInfo))
            objResponse = objXMLHTTP.responseXML
            objRateResponse = New Hashtable
            ' The reply is loaded into a separate DOM with async turned off, so load finishes
            ' before the XPath queries run.
            objXMLDom = New MSXML2.DOMDocument40Class
            objXMLDom.async = False
            objXMLDom.validateOnParse = False
            objXMLDom.resolveExternals = False
            objXMLDom.preserveWhiteSpace = True

            ' A reply that does not load gives status "0" with error "99". ReturnTotalShipQuote
            ' treats that as a failure and falls back to the grid.
            If objXMLDom.load(objResponse) = True Then
                oNodes = objXMLDom.selectNodes("//RatedShipment")
                ' If the reply has no ResponseStatusCode element, selectSingleNode returns Nothing
                ' and reading .text throws. The exception reaches the caller's Try, which ignores
                ' UPS pricing.
                ResponseStatusCode = objXMLDom.selectSingleNode("//Response/ResponseStatusCode").text

                If Not oNodes Is Nothing Then
                    If ResponseStatusCode = "1" Then
                        ' Each RatedShipment maps its service code to its total charge text.
                        ' Hashtable.Add throws if the same service code appears twice.
                        For Each oNode In oNodes
                            objRateResponse.Add(oNode.selectSingleNode("Service/Code").text, oNode.selectSingleNode("TotalCharges/MonetaryValue").text)
                        Next
                    Else
                        ' Error details are read only when the status is not "1".
                        ErrorCode = objXMLDom.selectSingleNode("//Response/Error/ErrorCode").text
                        ErrorDesc = objXMLDom.selectSingleNode("//Response/Error/ErrorDescription").text
                        ErrorSeverity = objXMLDom.selectSingleNode("//Response/Error/ErrorSeverity").text
                    End If
                Else
                    ResponseStatusCode = "0"
                    ErrorCode = "99"
                    ErrorDesc = "JE - No Response Received From UPS"
                    ErrorSeverity = "Hard"
                End If
            Else
                ResponseStatusCode = "0"
                ErrorCode = "99"
                ErrorDesc = "JE - Invalid XML Request String"
                ErrorSeverity = "Hard"
            End If

            objShipPrices = New ShipPrices()

            ' This repeats the numeric test in CreateUPSRequest, so the US or Canadian service
            ' codes are looked up to match the request that was sent. A code UPS did not return
            ' reads from the Hashtable as Nothing.
            If IsNumeric(shipToPostalCode.Replace("-", "")) Then
                objShipPrices.UPSGrnd = WebHelpers.SafeCastDecimal(objRateResponse(BaseClasses.Common.UPSShipMethods.UPSGrnd)) * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
                objShipPrices.UPS3Day = WebHelpers.SafeCastDecimal(objRateResponse(BaseClasses.Common.UPSShipMethods.UPS3Day)) * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
                objShipPrices.UPS2Day = WebHelpers.SafeCastDecimal(objRateResponse(BaseClasses.Common.UPSShipMethods.UPS2Day)) * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
                objShipPrices.UPSNextDay = WebHelpers.SafeCastDecimal(objRateResponse(BaseClasses.Common.UPSShipMethods.UPSNextDay)) * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
            Else
                objShipPrices.UPSGrnd = WebHelpers.SafeCastDecimal(objRateResponse(BaseClasses.Common.UPSShipMethods.UPSGrndCN)) * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
                objShipPrices.UPS3Day = WebHelpers.SafeCastDecimal(objRateResponse(BaseClasses.Common.UPSShipMethods.UPS3DayCN)) * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
                objShipPrices.UPS2Day = WebHelpers.SafeCastDecimal(objRateResponse(BaseClasses.Common.UPSShipMethods.UPS2DayCN)) * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
                objShipPrices.UPSNextDay = WebHelpers.SafeCastDecimal(objRateResponse(BaseClasses.Common.UPSShipMethods.UPSNextDayCN)) * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
            End If

            ' Expedite and Express use one code each for both countries.
            objShipPrices.UPSExpedite = WebHelpers.SafeCastDecimal(objRateResponse(BaseClasses.Common.UPSShipMethods.UPSExpedite)) * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
            objShipPrices.UPSExpress = WebHelpers.SafeCastDecimal(objRateResponse(BaseClasses.Common.UPSShipMethods.UPSExpress)) * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)

            ' On success these stay as the empty strings set at declaration.
            objShipPrices.UPSErrorCode = WebHelpers.SafeCastString(ErrorCode)
            objShipPrices.UPSErrorDesc = WebHelpers.SafeCastString(ErrorDesc)
            objShipPrices.UPSErrorSeverity = WebHelpers.SafeCastString(ErrorSeverity)
            objShipPrices.UPSRequestStatus = WebHelpers.SafeCastString(ResponseStatusCode)

            Return objShipPrices
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success and on failure, dropping the references to the COM objects.
            objXMLHTTP = Nothing
            objXMLDom = Nothing
            objResponse = Nothing
        End Try
    End Function

    ''' <summary>
    ''' rtqItems holds the items to be rated by UPS; when it is Nothing only the grid is used.
    ''' totalSalesAmt is the whole cart subtotal, part of which may already be covered by those
    ''' items. The result keeps the UPS Expedite and Express prices and replaces the four main
    ''' services with UPS plus grid amounts, rounded to cents.
    ''' </summary>
    Public Function ReturnTotalShipQuote(ByVal cartID As Int32, ByVal totalSalesAmt As Double, ByVal rtqItems As DataSet, ByVal shipStateCode As String, ByVal shipFromPostalCode As String, ByVal shipToPostalCode As String, ByVal freeUpgradeShipping As Boolean) As ShipPrices
        Try
            Dim objShoppingCart As New ShoppingCart()
            Dim dsShipCostGrid As DataSet = Nothing
            Dim dsRtqItems As DataSet
            Dim dtRtqItems As DataTable
            Dim dcDatacolumn As DataColumn
            Dim strColumnName As String
            Dim drRow As DataRow
            Dim drItem As DataRow
            Dim decRtqItemTotalWeight As Decimal
            ' Package weight cap: all item weight is split into pieces of this size.
            Dim decRtqPackageMaxWeight As Decimal = 50
            Dim decRtqItemTotalPrice As Decimal
            Dim objShipPrices As New ShipPrices
            Dim ignoreUPSPricing As Boolean
            Dim i As Integer  '// Item Quantity Counter
            Dim decRtqItemCalcWeight As Decimal
            Dim decShipCostGnd As Decimal
            Dim decShipCost3Day As Decimal
            Dim decShipCost2Day As Decimal
            Dim decShipCost1Day As Decimal

            If Not rtqItems Is Nothing Then
                '//  Only Send Items To UPS For Pricing If Items Exist In SalesTransDetSTaging
                dsRtqItems = New DataSet
                ' The table gets the four columns the request builder expects, and only ShipWeight
                ' is written into the XML.
                dtRtqItems = New DataTable

                '//  Business Rule - Send Request To UPS To Return Pricing For Each ShipMethod
                '//  Create DataTable To Bind With DataSet
                strColumnName = "ItemID"
                dcDatacolumn = New DataColumn(strColumnName, Type.GetType("System.String"))
                dtRtqItems.Columns.Add(dcDatacolumn)
                strColumnName = "ItemPrice"
                dcDatacolumn = New DataColumn(strColumnName, Type.GetType("System.Decimal"))
                dtRtqItems.Columns.Add(dcDatacolumn)
                strColumnName = "Quantity"
                dcDatacolumn = New DataColumn(strColumnName, Type.GetType("System.Int32"))
                dtRtqItems.Columns.Add(dcDatacolumn)

                strColumnName = "ShipWeight"
                dcDatacolumn = New DataColumn(strColumnName, Type.GetType("System.Decimal"))
                dtRtqItems.Columns.Add(dcDatacolumn)
                dsRtqItems.Tables.Add(dtRtqItems)

                '//  Consolidate Individual ShipDetailItems Into One Package Per 50 Pounds Of Items
                '//  For Example: 100 Lbs of Items Are Divided Into Two 50 Lb Packages
                For Each drItem In rtqItems.Tables(0).Rows
                    ' Each unit of quantity is counted separately. An item with no positive weight
                    ' adds 0.01 so it still makes a package. For example, 3 units at 2.5 lb and
                    ' $10 add 7.5 lb and $30.
                    For i = 0 To WebHelpers.SafeCastInteger(drItem("Quantity")) - 1
                        If WebHelpers.SafeCastDecimal(drItem("ShipWeight")) > 0 Then
                            decRtqItemTotalWeight += WebHelpers.SafeCastDecimal(drItem("ShipWeight"))
                        Else
                            decRtqItemTotalWeight += WebHelpers.SafeCastDecimal(0.01)
                        End If
                        decRtqItemTotalPrice += WebHelpers.SafeCastDecimal(drItem("ItemPrice"))
                    Next
                Next
                ' Splits the total weight into 50 lb packages plus one remainder: 120 lb gives 50,
                ' 50 and 20. A remainder below 1 lb is sent as 1, so 100.4 gives 50, 50 and 1.
                ' Exactly 100 gives two packages because the loop stops at 0. Every package row
                ' carries the full item price total.
                If rtqItems.Tables(0).Rows.Count > 0 Then
                    decRtqItemCalcWeight = decRtqItemTotalWeight
                    While decRtqItemCalcWeight > 0
                        If decRtqItemCalcWeight >= decRtqPackageMaxWeight Then
                            drRow = dtRtqItems.NewRow
                            drRow("ItemID") = "XXXXXX"
                            drRow("ItemPrice") = decRtqItemTotalPrice
                            drRow("Quantity") = 1
                            drRow("ShipWeight") = decRtqPackageMaxWeight
                            dtRtqItems.Rows.Add(drRow)
                            decRtqItemCalcWeight = decRtqItemCalcWeight - decRtqPackageMaxWeight
                        Else
                            drRow = dtRtqItems.NewRow
                            drRow("ItemID") = "XXXXXX"
                            drRow("ItemPrice") = decRtqItemTotalPrice
                            drRow("Quantity") = 1
                            If decRtqItemCalcWeight >= 1 Then
                                drRow("ShipWeight") = decRtqItemCalcWeight
                            Else
                                drRow("ShipWeight") = 1
                            End If
                            dtRtqItems.Rows.Add(drRow)
                            decRtqItemCalcWeight = 0
                        End If
                    End While
                End If

                ' The inner Try turns connection or parse failures into ignoreUPSPricing, so the
                ' quote falls back to the grid instead of failing.
                If dsRtqItems.Tables(0).Rows.Count > 0 Then
                    Try
                        '//  Request Pricing For Shipping Items From UPS
                        objShipPrices = ReturnUPSShipQuote(shipFromPostalCode, shipToPostalCode, dsRtqItems)
                        ' Only status "0" sets ignoreUPSPricing. ReturnUPSShipQuote returns it
                        ' when the reply did not load or had no RatedShipment list.
                        If objShipPrices.UPSRequestStatus = "0" Then
                            ignoreUPSPricing = True
                            LogUPSError("Error Returned From UPS: " & objShipPrices.UPSErrorCode & " - " & objShipPrices.UPSErrorDesc)
                        End If
                    Catch ex As Exception
                        ignoreUPSPricing = True
                        LogUPSError("Unable To Connect To UPS To Return Pricing.")
                    End Try
                End If
            Else
                '//    Return Pricing Using Ship Cost Grid For SeaChanges That Are Not Processed In RTQ List
                dsShipCostGrid = WebHelpers.ConvertDataReaderToDataSet(ReturnShippingCostGrid(cartID, WebHelpers.SafeCastDecimal(totalSalesAmt)))
            End If

            '//  Business Rule - Recalculate Dollar Subtotal To Be Sent To The Ship Cost Grid After Fetching Pricing From UPS. Don't Want The Discount 
            '//  To Be Used Twice if Items Being Sent To UPS Have Already Been Discounted.
            If ignoreUPSPricing Or totalSalesAmt = 0 Then
                '//  Return Pricing Using Ship Cost Grid For SeaChanges That Are Not Processed In RTQ List
                dsShipCostGrid = WebHelpers.ConvertDataReaderToDataSet(ReturnShippingCostGrid(cartID, WebHelpers.SafeCastDecimal(totalSalesAmt)))
            ElseIf totalSalesAmt - decRtqItemTotalPrice > 0 Then
                '//  Return Pricing Using Ship Cost Grid For SeaChanges That Are Not Processed In RTQ List
                dsShipCostGrid = WebHelpers.ConvertDataReaderToDataSet(ReturnShippingCostGrid(cartID, WebHelpers.SafeCastDecimal(totalSalesAmt - decRtqItemTotalPrice)))
            End If

            ' Grid costs are read only in the same cases that queried the grid above; otherwise
            ' they stay zero and only UPS prices count. For example, with a $100 total and $60 of
            ' UPS-rated items, the grid is asked about $40 and its costs are added to the UPS
            ' prices. Only the first row of the result is used.
            If ignoreUPSPricing Or totalSalesAmt - decRtqItemTotalPrice > 0 Or totalSalesAmt = 0 Then
                With dsShipCostGrid.Tables(0).Rows(0)
                    decShipCostGnd = WebHelpers.SafeCastDecimal(.Item("ShipCostGnd").ToString)
                    decShipCost3Day = WebHelpers.SafeCastDecimal(.Item("ShipCost3Day").ToString)
                    decShipCost2Day = WebHelpers.SafeCastDecimal(.Item("ShipCost2Day").ToString)
                    decShipCost1Day = WebHelpers.SafeCastDecimal(.Item("ShipCost1Day").ToString)
                End With
            End If

            ' The surcharge goes on grid costs for non-numeric (Canadian) postal codes and for
            ' Hawaii and Alaska. UPS prices already had it applied in ReturnUPSShipQuote.
            If Not IsNumeric(shipToPostalCode.Replace("-", "")) Or shipStateCode = "HI" Or shipStateCode = "AK" Then
                decShipCostGnd = decShipCostGnd * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
                decShipCost3Day = decShipCost3Day * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
                decShipCost2Day = decShipCost2Day * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
                decShipCost1Day = decShipCost1Day * WebHelpers.SafeCastDecimal(WebHelpers.ShipSurchargePct)
            End If
            '// Add UPS Pricing Sent To And Obtained From UPS To Those Items NOT Sent Using The Ship Pricing Grid (Due To Sale Pricing And Small Orders)
            objShipPrices.UPSGrnd = Decimal.Round(decShipCostGnd + WebHelpers.SafeCastDecimal(objShipPrices.UPSGrnd), 2)
            ' Decimal.Round with two places uses banker's rounding, so a sum of 12.345 becomes
            ' 12.34.
            objShipPrices.UPS3Day = Decimal.Round(decShipCost3Day + WebHelpers.SafeCastDecimal(objShipPrices.UPS3Day), 2)
            objShipPrices.UPS2Day = Decimal.Round(decShipCost2Day + WebHelpers.SafeCastDecimal(objShipPrices.UPS2Day), 2)
            objShipPrices.UPSNextDay = Decimal.Round(decShipCost1Day + WebHelpers.SafeCastDecimal(objShipPrices.UPSNextDay), 2)

            ' If all four prices are still zero, the grid is queried again for the full cart total
            ' and its costs replace the prices. This path applies no surcharge, even for Hawaii,
            ' Alaska or Canada.
            If objShipPrices.UPSGrnd = 0 And objShipPrices.UPS3Day = 0 And objShipPrices.UPS2Day = 0 And objShipPrices.UPSNextDay = 0 Then
                dsShipCostGrid = WebHelpers.ConvertDataReaderToDataSet(ReturnShippingCostGrid(cartID, WebHelpers.SafeCastDecimal(totalSalesAmt)))
                decShipCostGnd = WebHelpers.SafeCastDecimal(dsShipCostGrid.Tables(0).Rows(0).Item("ShipCostGnd").ToString)
                decShipCost3Day = WebHelpers.SafeCastDecimal(dsShipCostGrid.Tables(0).Rows(0).Item("ShipCost3Day").ToString)
                decShipCost2Day = WebHelpers.SafeCastDecimal(dsShipCostGrid.Tables(0).Rows(0).Item("ShipCost2Day").ToString)
                decShipCost1Day = WebHelpers.SafeCastDecimal(dsShipCostGrid.Tables(0).Rows(0).Item("ShipCost1Day").ToString)

                objShipPrices.UPSGrnd = decShipCostGnd
                objShipPrices.UPS3Day = decShipCost3Day
                objShipPrices.UPS2Day = decShipCost2Day
                objShipPrices.UPSNextDay = decShipCost1Day

                LogUPSError("No Shipping Prices were returned so a price based default was used.")
            End If

            Return objShipPrices
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs spwcCartReturnShippingCostGrid with the cart and a sales amount and returns an open
    ''' reader. Callers in this class convert it with ConvertDataReaderToDataSet and read
    ''' ShipCostGnd, ShipCost3Day, ShipCost2Day and ShipCost1Day from the first row.
    ''' </summary>
    Public Function ReturnShippingCostGrid(ByVal cartid As Int32, ByVal salesAmt As Decimal) As SqlDataReader
        Try
            '// Then Return Dataset Showing Different Costs Within Those New Ranges
            CreateCommand("spwcCartReturnShippingCostGrid")
            AddParameter("CartID", cartid)
            AddParameter("SalesAmt", salesAmt)
            Return RunCommand(OutputType.ReturnReader)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends one delimited block to a text log under the site root, with the cart, the user, the
    ''' client address, browser details and the query string. It needs HttpContext.Current. Any
    ''' exception is swallowed, so a logging problem never interrupts the shipping quote.
    ''' </summary>
    Public Sub LogUPSError(ByVal message As String)
        Try
            ' The path begins with "/", so MapPath resolves it from the site root, not from the
            ' current page's folder.
            Dim strFilePath As String = HttpContext.Current.Server.MapPath("/ErrorLog/ErrorLog.txt")
            Dim name As String = HttpContext.Current.User.Identity.Name
            Dim cartid As Integer = WebHelpers.ReturnCartIdFromCookie(True)
            ' File.AppendText creates the file if it does not exist, and each call adds a new
            ' block at the end.
            Dim sw As StreamWriter = File.AppendText(strFilePath)
            sw.WriteLine("------ERROR Start------------------------------------------------------------------")
            sw.WriteLine("DATE:" & Now)
            sw.WriteLine("CARTID:" & cartid)
            sw.WriteLine("CUSTID:" & name)
            sw.WriteLine("CUSTIP:" & HttpContext.Current.Request.UserHostAddress)
            sw.WriteLine("Browser Info:" & HttpContext.Current.Request.Browser.Type & " AOL:" & HttpContext.Current.Request.Browser.AOL & " Cookies:" & HttpContext.Current.Request.Browser.Cookies & " Crawler:" & HttpContext.Current.Request.Browser.Crawler & " Javascript:" & HttpContext.Current.Request.Browser.EcmaScriptVersion.ToString & " Platform:" & HttpContext.Current.Request.Browser.Platform)
            sw.WriteLine("ERROR MESSAGE:")
            sw.WriteLine(message)
            sw.WriteLine("QUERYSTRING: " & HttpContext.Current.Request.ServerVariables("Query_String"))
            sw.WriteLine("------ERROR END--------------------------------------------------------------------")
            sw.WriteLine("")
            sw.Close()
        Catch ex As Exception
            ' eat error (do nothing)
        End Try
    End Sub

End Class
End Namespace
