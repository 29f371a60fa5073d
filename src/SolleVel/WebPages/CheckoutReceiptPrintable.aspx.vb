' Renders a printable receipt for the order named by the OrderID request value. The load handler
' first fills the totals and addresses, then binds the item list, then decides whether to show the
' thanks panel. PopulateOrderTotals compares the order's customer with the session identity and
' throws when they differ. That throw stops the page before the items are bound. In admin mode the
' forms-authentication session is ended, but only after the receipt data has loaded.
Imports System.Web.Security

Namespace SolleVel.WebPages
Public Class CheckoutReceiptPrintable
    Inherits ZenmeVo.SolleVel.BaseClasses.WebPage

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim intOrder As Integer = 0
            ' The order number comes straight from the request, so the ownership check in
            ' PopulateOrderTotals is what limits which orders can be displayed.
            intOrder = WebHelpers.SafeCastInteger(Request("OrderID"))

            ' Totals run first so that a failed ownership check throws before any order items
            ' reach MyList.
            PopulateOrderTotals(intOrder)
            PopulateOrderList(intOrder)

            Dim strReview As String = Request("OrderReview")
            ' Only the exact string "1" hides the thanks panel. A missing or different value
            ' leaves it visible.
            If strReview = "1" Then
                pnlThanks.Visible = False
            Else
                pnlThanks.Visible = True
            End If

            ' This runs only when both populate calls succeed, so an earlier exception skips the
            ' sign-out.
            If WebHelpers.AdminMode Then
                'Log Out Admin From  Customer Area
                FormsAuthentication.SignOut()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub PopulateOrderTotals(ByVal orderID As Integer)
        Try
            Dim OrdersBzObj As New BusinessClasses.Orders

            Dim OrderRow As BusinessClasses.ShoppingCart.CartDetails
            OrderRow = OrdersBzObj.ReturnOrderDetails(orderID)


            ' Every label assignment sits inside this match. When the IDs differ, nothing is
            ' filled and the exception below ends the request.
            If OrderRow.CustomerID = WebHelpers.ValueUserIdentity() Then '' Check that the order that gets displayed is for the user in this session.
                ' This custom format applies to the discount only. Pattern 1 writes a negative
                ' amount as "-$5.00" instead of "($5.00)". The other amounts use the current
                ' culture's "C" format.
                Dim info As New System.Globalization.NumberFormatInfo
                info.CurrencyNegativePattern = 1
                info.CurrencySymbol = "$"

                lblSubTotal.Text = OrderRow.SubTotal.ToString("C")
                lblShipCost.Text = OrderRow.ShipCost.ToString("C")
                lblDiscount.Text = OrderRow.Discount.ToString("C", info)
                ' Country 1 shows one combined tax amount. Country 2 shows separate PST, GST and
                ' HST lines, each only when above zero. Any other ID leaves every tax label unset.
                If OrderRow.ShipCountryID = 1 Then
                    lblTaxAmount.Visible = True
                    lblTaxAmount.Text = OrderRow.TaxAmount.ToString("C")
                ElseIf OrderRow.ShipCountryID = 2 Then 'Canada
                    'PST
                    If OrderRow.PSTTaxAmount > 0 Then
                        lblPSTTaxAmount.Visible = True
                        ' Only the PST line adds a trailing break.
                        lblPSTTaxAmount.Text = "PST:" & OrderRow.PSTTaxAmount.ToString("C") & "<br>"
                    End If
                    'GST
                    If OrderRow.GSTTaxAmount > 0 Then
                        lblGSTTaxAmount.Visible = True
                        lblGSTTaxAmount.Text = "GST:" & OrderRow.GSTTaxAmount.ToString("C")
                    End If
                    'HST
                    If OrderRow.HSTTaxAmount > 0 Then
                        lblHSTTaxAmount.Visible = True
                        lblHSTTaxAmount.Text = "HST:" & OrderRow.HSTTaxAmount.ToString("C")
                    End If
                End If
                lblGrandTotal.Text = OrderRow.GrandTotal.ToString("C")

                lblBillFirstLastName.Text = Server.HtmlEncode(OrderRow.BillFirstName & " " & OrderRow.BillLastName)
                ' The break is inserted only when the second address line has text, since Len of
                ' an empty or Nothing string is 0. The user fields are HTML-encoded, but the
                ' literal break is not, so it renders as a line break.
                lblBillAddressLine1And2.Text = Server.HtmlEncode(OrderRow.BillAddressLine1) & CStr(IIf(Len(OrderRow.BillAddressLine2) > 0, "<br>", "")) & Server.HtmlEncode(OrderRow.BillAddressLine2)
                lblBillCityState.Text = Server.HtmlEncode(OrderRow.BillCity & ", " & OrderRow.BillStateProvinceAbbr)
                lblBillPostalCode.Text = Server.HtmlEncode(OrderRow.BillPostalCode)
                lblBillCountryAbbr.Text = Server.HtmlEncode(OrderRow.BillCountryName)
                lblBillPhone.Text = Server.HtmlEncode(OrderRow.BillPhone)
                lblBillEmail.Text = Server.HtmlEncode(OrderRow.BillEmail)

                ' The payment method and ship method descriptions are assigned without HTML
                ' encoding, unlike the address fields.
                lblBillPaymentType.Text = OrderRow.PaymentMethodDesc

                lblShipFirstLastName.Text = Server.HtmlEncode(OrderRow.ShipFirstName & " " & OrderRow.ShipLastName)
                lblShipAddressLine1And2.Text = Server.HtmlEncode(OrderRow.ShipAddressLine1) & CStr(IIf(Len(OrderRow.ShipAddressLine2) > 0, "<br>", "")) & Server.HtmlEncode(OrderRow.ShipAddressLine2)
                lblShipCityState.Text = Server.HtmlEncode(OrderRow.ShipCity & ", " & OrderRow.ShipStateProvinceAbbr)
                lblShipPostalCode.Text = Server.HtmlEncode(OrderRow.ShipPostalCode)
                lblShipCountryAbbr.Text = Server.HtmlEncode(OrderRow.ShipCountryName)
                lblShipPhone.Text = Server.HtmlEncode(OrderRow.ShipPhone)
                lblShipEmail.Text = Server.HtmlEncode(OrderRow.ShipEmail)

                lblShipMethodDesc.Text = OrderRow.ShipMethodDesc

            Else
                Throw New Exception("Customer Does Not Have Access To View This Order")
            End If

            Dim strTransactionSource As String
            If WebHelpers.AdminMode Then
                strTransactionSource = "Phone"
            Else
                strTransactionSource = "Internet"
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub PopulateOrderList(ByVal orderID As Integer)
        Try
            'Return a Dataset containing the order details
            Dim OrdersBzObj As New BusinessClasses.Orders
            ' The item reader is copied into a DataSet so MyList can bind to it.
            Dim dsOrderDetails As DataSet = WebHelpers.ConvertDataReaderToDataSet(OrdersBzObj.ReturnOrderItems(orderID))
            MyList.DataSource = dsOrderDetails
            MyList.DataBind()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
End Namespace
