' Stand-in for PMIWS, the ERP's SOAP web service (namespace http://calmero.com/PMIWS/PMIWS) that the site
' calls through src/PMIWSRef. It has the methods the proxy calls, refuses a missing or wrong AuthHeaderVB
' header, and computes every answer from the request and the ERP data kept in ERPData.xml.

<XmlType([Namespace]:="http://calmero.com/PMIWS/PMIWS"), XmlRoot([Namespace]:="http://calmero.com/PMIWS/PMIWS", IsNullable:=False)>
Public Class AuthHeaderVB
    Inherits SoapHeader

    Public Username As String
    Public Password As String
End Class

<WebService([Namespace]:="http://calmero.com/PMIWS/PMIWS"), WebServiceBinding(Name:="PMIWSSoap")>
Public Class PMIWS
    Inherits WebService

    Public AuthHeaderVBValue As AuthHeaderVB

    ' Customer with its default bill-to and ship-to addresses.
    <WebMethod(), SoapHeader("AuthHeaderVBValue")>
    Public Function ReturnERPCustomerInfo(ByVal custID As String) As DataSet
        CheckHeader()
        Return CustomerInfo(custID, 0, 0)
    End Function

    ' Customer with the given bill-to and ship-to addresses; address id 0 means the customer's default.
    <WebMethod(), SoapHeader("AuthHeaderVBValue")>
    Public Function ReturnERPCustomerInfoNew(ByVal custID As String, ByVal billERPAddrID As Integer, ByVal shipERPAddrID As Integer) As DataSet
        CheckHeader()
        Return CustomerInfo(custID, billERPAddrID, shipERPAddrID)
    End Function

    ' One row per requested item the ERP knows: the customer's price and the stock.
    <WebMethod(), SoapHeader("AuthHeaderVBValue")>
    Public Function ReturnItemStockAndPrices(ByVal custID As String, ByVal productList() As String) As DataSet
        CheckHeader()
        Dim data As DataSet = ERPData()
        Dim discount As Decimal = DealerDiscountPct(data, custID)
        Dim items As New DataTable("Items")
        items.Columns.Add("Price", GetType(Decimal))
        items.Columns.Add("QtyOnHand", GetType(Integer))
        items.Columns.Add("LeadTime", GetType(DateTime))
        If productList IsNot Nothing Then
            For Each itemID As String In productList
                Dim item As DataRow = FindRow(data.Tables("Item"), "ItemID", itemID)
                If item IsNot Nothing Then
                    items.Rows.Add(Math.Round(Number(item("ListPrice")) * (100 - discount) / 100, 2), _
                                   CInt(Number(item("QtyOnHand"))), DateTime.Today.AddDays(CDbl(Number(item("LeadTimeDays")))))
                End If
            Next
        End If
        Return Answer(items)
    End Function

    ' Pricing terms per item of the request (rows with ItemID and ItemQty). The caller prices one unit as
    ' (SingleListPrice * ProductMultiplier + UPCharge) * FlatRateDiscountPct - QTYDiscount.
    <WebMethod(), SoapHeader("AuthHeaderVBValue")>
    Public Function ReturnObvoRiaPricingCalcs(ByVal custID As String, ByVal erpPricingList As DataSet) As DataSet
        CheckHeader()
        Dim data As DataSet = ERPData()
        Dim discount As Decimal = DealerDiscountPct(data, custID)
        Dim calcs As New DataTable("PricingCalcs")
        For Each name As String In New String() {"SingleListPrice", "ProductMultiplier", "UPCharge", "FlatRateDiscountPct", "QTYDiscount", "SinglePrice", "SetPrice"}
            calcs.Columns.Add(name, GetType(Decimal))
        Next
        calcs.Columns.Add("SetQuantity", GetType(Integer))
        For Each request As DataTable In erpPricingList.Tables
            For Each line As DataRow In request.Rows
                Dim item As DataRow = FindRow(data.Tables("Item"), "ItemID", CStr(line("ItemID")).Trim())
                If item IsNot Nothing Then
                    Dim qty As Integer = 1
                    If request.Columns.Contains("ItemQty") Then qty = CInt(line("ItemQty"))
                    ' The largest quantity break the quantity reaches gives the discount per unit.
                    Dim qtyDiscount As Decimal = 0
                    Dim breakQty As Decimal = 0
                    For Each qtyBreak As DataRow In data.Tables("QtyBreak").Rows
                        If CStr(qtyBreak("ItemID")) = CStr(item("ItemID")) AndAlso qty >= Number(qtyBreak("MinQty")) AndAlso Number(qtyBreak("MinQty")) > breakQty Then
                            breakQty = Number(qtyBreak("MinQty"))
                            qtyDiscount = Number(qtyBreak("UnitDiscount"))
                        End If
                    Next
                    calcs.Rows.Add(Number(item("ListPrice")), Number(item("ProductMultiplier")), Number(item("UPCharge")), _
                                   (100 - discount) / 100, qtyDiscount, Number(item("ListPrice")), Number(item("SetPrice")), CInt(Number(item("SetQuantity"))))
                End If
            Next
        Next
        Return Answer(calcs)
    End Function

    Private Sub CheckHeader()
        If AuthHeaderVBValue Is Nothing OrElse AuthHeaderVBValue.Username <> ConfigurationManager.AppSettings("PMIWebServiceUN") _
                OrElse AuthHeaderVBValue.Password <> ConfigurationManager.AppSettings("PMIWebServicePW") Then
            Throw New SoapException("Access denied: missing or wrong AuthHeaderVB user name or password.", SoapException.ClientFaultCode)
        End If
    End Sub

    Private Function CustomerInfo(ByVal custID As String, ByVal billAddrKey As Integer, ByVal shipAddrKey As Integer) As DataSet
        Dim data As DataSet = ERPData()
        Dim info As New DataTable("CustomerInfo")
        Dim customerColumns() As String = {"ApprovedDealer", "CreditLimitUsed", "PmtTermsKey", "ShipMethKey", "TaxExempt", "FreeUpgradeShipping"}
        Dim addressColumns() As String = {"AddrName", "AddrLine1", "AddrLine2", "AddrLine3", "AddrLine4", "AddrLine5", "City", "State", "PostalCode", "Country", "Phone"}
        For Each name As String In customerColumns
            info.Columns.Add(name)
        Next
        For Each prefix As String In New String() {"dfltBill", "dfltShip"}
            For Each name As String In addressColumns
                info.Columns.Add(prefix & name)
            Next
        Next
        Dim customer As DataRow = FindRow(data.Tables("Customer"), "CustID", custID)
        If customer IsNot Nothing Then
            If billAddrKey = 0 Then billAddrKey = CInt(Number(customer("DfltBillAddrKey")))
            If shipAddrKey = 0 Then shipAddrKey = CInt(Number(customer("DfltShipAddrKey")))
            Dim billAddress As DataRow = FindRow(data.Tables("Address"), "AddrKey", CStr(billAddrKey))
            Dim shipAddress As DataRow = FindRow(data.Tables("Address"), "AddrKey", CStr(shipAddrKey))
            ' Only addresses of this customer; otherwise the ERP has no such customer record.
            If billAddress IsNot Nothing AndAlso shipAddress IsNot Nothing AndAlso CStr(billAddress("CustID")) = CStr(customer("CustID")) AndAlso CStr(shipAddress("CustID")) = CStr(customer("CustID")) Then
                Dim row As DataRow = info.NewRow()
                For Each name As String In customerColumns
                    row(name) = customer(name)
                Next
                For Each name As String In addressColumns
                    row("dfltBill" & name) = billAddress(name)
                    row("dfltShip" & name) = shipAddress(name)
                Next
                info.Rows.Add(row)
            End If
        End If
        Return Answer(info)
    End Function

    ' The customer's discount in percent when the ERP has the customer as an approved dealer, else 0.
    Private Function DealerDiscountPct(ByVal data As DataSet, ByVal custID As String) As Decimal
        Dim customer As DataRow = FindRow(data.Tables("Customer"), "CustID", custID)
        If customer Is Nothing OrElse CStr(customer("ApprovedDealer")) <> "1" Then Return 0
        Return Number(customer("DiscountPct"))
    End Function

    Private Function ERPData() As DataSet
        Dim data As New DataSet
        data.ReadXml(Server.MapPath("~/ERPData.xml"))
        Return data
    End Function

    ' Ids match in any case, as in the ERP's database.
    Private Function FindRow(ByVal table As DataTable, ByVal column As String, ByVal value As String) As DataRow
        For Each row As DataRow In table.Rows
            If String.Equals(CStr(row(column)), value, StringComparison.OrdinalIgnoreCase) Then Return row
        Next
        Return Nothing
    End Function

    Private Function Number(ByVal value As Object) As Decimal
        Return XmlConvert.ToDecimal(CStr(value))
    End Function

    Private Function Answer(ByVal table As DataTable) As DataSet
        Dim result As New DataSet("PMIWS")
        result.Tables.Add(table)
        Return result
    End Function
End Class
