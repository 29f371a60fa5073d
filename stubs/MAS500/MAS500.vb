' Stand-in for the ERP's MAS500 WCF service (MAS500wcf.IMas500Service over BasicHttpBinding) that
' ShoppingCart.UpdateCartWithDealerPrices calls. It hosts the site's own contract on
' http://127.0.0.1:8084/MAS500Service and answers from the MAS data kept in MAS500Data.xml.

Public Class Mas500Service
    Implements MAS500wcf.IMas500Service

    ' The customer key of a MAS customer id; 0 when MAS has no such customer.
    Public Function GetCustomerKeyByID(ByVal customerID As String, ByVal userName As String) As Integer Implements MAS500wcf.IMas500Service.GetCustomerKeyByID
        Dim customer As DataRow = FindRow("Customer", "CustID", customerID)
        If customer Is Nothing Then Return 0
        Return CInt(customer("CustKey"))
    End Function

    ' Table ItemInfo: one row (ItemKey, SalesUnitMeasKey) for an item MAS knows, none otherwise.
    Public Function GetItemInfo(ByVal userName As String, ByVal itemID As String, ByVal priceClassID As Integer, ByVal quantity As Integer) As DataSet Implements MAS500wcf.IMas500Service.GetItemInfo
        Dim info As New DataTable("ItemInfo")
        info.Columns.Add("ItemKey", GetType(Integer))
        info.Columns.Add("SalesUnitMeasKey", GetType(Integer))
        Dim item As DataRow = FindRow("Item", "ItemID", itemID)
        If item IsNot Nothing Then info.Rows.Add(CInt(item("ItemKey")), CInt(item("SalesUnitMeasKey")))
        Dim result As New DataSet("MAS500")
        result.Tables.Add(info)
        Return result
    End Function

    ' The price class's unit price of the item, less the customer's discount; priceCode 0 when priced,
    ' 1 when the customer, the item in that unit of measure or its price in the class is unknown.
    Public Function ReturnObvoRiaPricingCalcs(ByVal priceClassID As Integer, ByVal itemKey As Integer, ByVal customerKey As Integer, ByVal unitMeasKey As Integer, ByVal quantity As Integer, ByVal userName As String, ByVal systemDate As Date, ByRef priceCode As Integer) As Decimal Implements MAS500wcf.IMas500Service.ReturnObvoRiaPricingCalcs
        priceCode = 1
        Dim customer As DataRow = FindRow("Customer", "CustKey", CStr(customerKey))
        Dim item As DataRow = FindRow("Item", "ItemKey", CStr(itemKey))
        If customer Is Nothing OrElse item Is Nothing OrElse CInt(item("SalesUnitMeasKey")) <> unitMeasKey Then Return 0
        For Each price As DataRow In Data.Tables("Price").Rows
            If CInt(price("PriceClassID")) = priceClassID AndAlso CInt(price("ItemKey")) = itemKey Then
                priceCode = 0
                Return Math.Round(Number(price("UnitPrice")) * (100 - Number(customer("DiscountPct"))) / 100, 2)
            End If
        Next
        Return 0
    End Function

    Private Shared Function Data() As DataSet
        Dim result As New DataSet
        result.ReadXml(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MAS500Data.xml"))
        Return result
    End Function

    Private Shared Function FindRow(ByVal table As String, ByVal column As String, ByVal value As String) As DataRow
        For Each row As DataRow In Data.Tables(table).Rows
            If String.Equals(CStr(row(column)), value, StringComparison.OrdinalIgnoreCase) Then Return row
        Next
        Return Nothing
    End Function

    Private Shared Function Number(ByVal value As Object) As Decimal
        Return Xml.XmlConvert.ToDecimal(CStr(value))
    End Function
End Class

Module Program
    Sub Main()
        Dim host As New ServiceHost(GetType(Mas500Service))
        Dim binding As New BasicHttpBinding()
        binding.HostNameComparisonMode = HostNameComparisonMode.Exact   ' listen on 127.0.0.1 only
        host.AddServiceEndpoint(GetType(MAS500wcf.IMas500Service), binding, "http://127.0.0.1:8084/MAS500Service")
        host.Open()
        Console.WriteLine("MAS500 stand-in listening on http://127.0.0.1:8084/MAS500Service")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
