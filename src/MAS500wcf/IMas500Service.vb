Imports System.ServiceModel
Namespace Global.MAS500wcf
    ''' <summary>
    ''' The contract of the ERP's MAS500 service, as ShoppingCart.UpdateCartWithDealerPrices
    ''' calls it over BasicHttpBinding.
    ''' </summary>
    <ServiceContract()> _
    Public Interface IMas500Service
        <OperationContract()> _
        Function GetCustomerKeyByID(ByVal customerID As String, ByVal userName As String) As Integer
        ''' <summary>Table "ItemInfo" with the columns ItemKey and SalesUnitMeasKey.</summary>
        <OperationContract()> _
        Function GetItemInfo(ByVal userName As String, ByVal itemID As String, ByVal priceClassID As Integer, ByVal quantity As Integer) As DataSet
        ''' <summary>The unit price; priceCode comes back 0 when a price was found.</summary>
        <OperationContract()> _
        Function ReturnObvoRiaPricingCalcs(ByVal priceClassID As Integer, ByVal itemKey As Integer, ByVal customerKey As Integer, ByVal unitMeasKey As Integer, ByVal quantity As Integer, ByVal userName As String, ByVal systemDate As Date, ByRef priceCode As Integer) As Decimal
    End Interface
End Namespace
