Namespace SolleVel.BusinessClasses
''' <summary>
''' An item's price and stock as the ERP (PMIWS ReturnItemStockAndPrices) gives them.
''' </summary>
Public Class ERPHelper
    Inherits BaseClasses.DataLayer

    ''' <summary>
    ''' The ERP's PMIWS service with the credentials and header every call needs.
    ''' </summary>
    Public Function ReturnPMIWS() As PMIWSRef.PMIWS
        Dim pmiws As New PMIWSRef.PMIWS
        Dim authentication As New PMIWSRef.AuthHeaderVB
        pmiws.Credentials = System.Net.CredentialCache.DefaultCredentials
        authentication.Username = WebHelpers.ReturnPMIWebServiceUN()
        authentication.Password = WebHelpers.ReturnPMIWebServicePW()
        pmiws.AuthHeaderVBValue = authentication
        Return pmiws
    End Function

    Private Function ReturnItemStockAndPrice(ByVal custID As String, ByVal itemID As String) As DataRow
        Dim dsItems As DataSet = ReturnPMIWS().ReturnItemStockAndPrices(custID, New String() {itemID})
        If dsItems.Tables.Count = 0 OrElse dsItems.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        Return dsItems.Tables(0).Rows(0)
    End Function

    ''' <summary>
    ''' The item's list price, or 0 when the ERP does not know the item.
    ''' </summary>
    Public Function ReturnItemPrice(ByVal itemID As String) As Double
        Try
            Dim row As DataRow = ReturnItemStockAndPrice("", itemID)
            If row Is Nothing Then
                Return 0
            End If
            Return Convert.ToDouble(WebHelpers.SafeCastDecimal(row("Price")))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The date the ERP expects the item in stock for the customer's quantity.
    ''' </summary>
    Public Function GetInventoryData(ByVal quantity As Integer, ByVal itemID As String, ByVal custID As String) As InventoryData
        Try
            Dim data As New InventoryData
            Dim row As DataRow = ReturnItemStockAndPrice(custID, itemID)
            If Not row Is Nothing Then
                If WebHelpers.SafeCastInteger(row("QtyOnHand")) >= quantity Then
                    data.LeadTime = Today
                Else
                    data.LeadTime = CDate(row("LeadTime"))
                End If
            End If
            Return data
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class

Public Class InventoryData
    Public LeadTime As Date
End Class
End Namespace
