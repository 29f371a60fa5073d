' Shows the receipt for one order. Page_Load takes the order ID from the request and calls
' PopulateOrderTotals, then PopulateOrderList. PopulateOrderTotals first checks that the order's
' CustomerID matches the current user, then fills the totals, billing and shipping labels.
' PopulateOrderList binds the order's items to MyList. Each method registers a pageTracker startup
' script: the transaction script comes first, then the item lines ending with _trackTrans.
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports ZenmeVo.SolleVel.BaseClasses
Imports ZenmeVo.SolleVel.BusinessClasses

Namespace SolleVel.WebPages
Partial Public Class CheckoutReceipt
    Inherits WebPage

#Region "Page Events Calls"
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim orderID As Integer
            Dim OrderReview As String

            ' The ID is not checked for ownership here; PopulateOrderTotals does that check
            ' against the order's CustomerID.
            orderID = WebHelpers.SafeCastInteger(Request("OrderID"))

            ' Totals must run first: if the ownership check fails, the exception stops the page
            ' before another customer's items are bound or tracked.
            PopulateOrderTotals(orderID)
            PopulateOrderList(orderID)

            OrderReview = Request("OrderReview")
            ' Only the exact string "1" hides the thanks panel; an absent parameter or any other
            ' value shows it.
            If OrderReview = "1" Then
                Me.pnlThanks.Visible = False
            Else
                Me.pnlThanks.Visible = True
            End If

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

#End Region

#Region "Class Methods"
    ''' <summary>
    ''' Private Procedure : PopulateOrderTotals
    ''' Overview              : This routine populates the controls with the order total
    '''                         information.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub PopulateOrderTotals(ByVal orderID As Integer)
        Try
            Dim objMoney As System.Globalization.NumberFormatInfo
            Dim objCartDetail As BusinessClasses.ShoppingCart.CartDetails
            Dim objOrders As Orders
            Dim TrackType As String

            objOrders = New Orders
            objCartDetail = objOrders.ReturnOrderDetails(orderID)

            ' On a mismatch no label is filled and the exception below is raised instead.
            If objCartDetail.CustomerID = WebHelpers.ValueUserIdentity() Then
                objMoney = New System.Globalization.NumberFormatInfo
                ' A new NumberFormatInfo starts from invariant settings, and pattern 1 puts the
                ' sign before the symbol, so a discount of -5 shows as "-$5.00". All other amounts
                ' use the current culture's "C" format.
                objMoney.CurrencyNegativePattern = 1
                objMoney.CurrencySymbol = "$"
                ' Populate the order totals

                lblSubTotal.Text = objCartDetail.SubTotal.ToString("C")
                lblShipCost.Text = objCartDetail.ShipCost.ToString("C")
                lblDiscount.Text = objCartDetail.Discount.ToString("C", objMoney)
                ' Country 1 shows one combined tax label. Country 2 shows PST, GST and HST labels,
                ' each only when its amount is above zero. Any other country ID shows no tax
                ' label.
                If objCartDetail.ShipCountryID = 1 Then
                    lblTaxAmount.Visible = True
                    lblTaxAmount.Text = objCartDetail.TaxAmount.ToString("C")
                ElseIf objCartDetail.ShipCountryID = 2 Then
                    If objCartDetail.PSTTaxAmount > 0 Then
                        lblPSTTaxAmount.Visible = True
                        ' The trailing "<br>" is rendered as markup, so GST starts on the next
                        ' line.
                        lblPSTTaxAmount.Text = "PST:" & objCartDetail.PSTTaxAmount.ToString("C") & "<br>"
                    End If
                    If objCartDetail.GSTTaxAmount > 0 Then
                        lblGSTTaxAmount.Visible = True
                        lblGSTTaxAmount.Text = "GST:" & objCartDetail.GSTTaxAmount.ToString("C")
                    End If
                    If objCartDetail.HSTTaxAmount > 0 Then
                        lblHSTTaxAmount.Visible = True
                        lblHSTTaxAmount.Text = "HST:" & objCartDetail.HSTTaxAmount.ToString("C")
                    End If
                End If

                lblGrandTotal.Text = objCartDetail.GrandTotal.ToString("C")

                'Populate the top Billing Section
                lblBillFirstLastName.Text = HttpUtility.HtmlEncode(objCartDetail.BillFirstName & " " & objCartDetail.BillLastName)
                lblBillAddressLine1And2.Text = HttpUtility.HtmlEncode(objCartDetail.BillAddressLine1) & IIf(Len(objCartDetail.BillAddressLine2) > 0, "<br>", "").ToString() & HttpUtility.HtmlEncode(objCartDetail.BillAddressLine2)
                lblBillCityState.Text = HttpUtility.HtmlEncode(objCartDetail.BillCity & ", " & objCartDetail.BillStateProvinceAbbr)
                lblBillPostalCode.Text = HttpUtility.HtmlEncode(objCartDetail.BillPostalCode)
                lblBillCountryAbbr.Text = HttpUtility.HtmlEncode(objCartDetail.BillCountryName)
                lblBillPhone.Text = HttpUtility.HtmlEncode(objCartDetail.BillPhone)
                lblBillEmail.Text = HttpUtility.HtmlEncode(objCartDetail.BillEmail)
                lblBillPaymentType.Text = HttpUtility.HtmlEncode(objCartDetail.PaymentMethodDesc)
                'Populate the top Shipping Section
                lblShipFirstLastName.Text = HttpUtility.HtmlEncode(objCartDetail.ShipFirstName & " " & objCartDetail.ShipLastName)
                lblShipAddressLine1And2.Text = HttpUtility.HtmlEncode(objCartDetail.ShipAddressLine1) & IIf(Len(objCartDetail.ShipAddressLine2) > 0, "<br>", "").ToString() & HttpUtility.HtmlEncode(objCartDetail.ShipAddressLine2)
                lblShipCityState.Text = HttpUtility.HtmlEncode(objCartDetail.ShipCity & ", " & objCartDetail.ShipStateProvinceAbbr)
                lblShipPostalCode.Text = HttpUtility.HtmlEncode(objCartDetail.ShipPostalCode)
                lblShipCountryAbbr.Text = HttpUtility.HtmlEncode(objCartDetail.ShipCountryName)
                lblShipPhone.Text = HttpUtility.HtmlEncode(objCartDetail.ShipPhone)
                lblShipEmail.Text = HttpUtility.HtmlEncode(objCartDetail.ShipEmail)
                lblShipMethodDesc.Text = HttpUtility.HtmlEncode(objCartDetail.ShipMethodDesc)
            Else
                Throw New Exception("Customer Does Not Have Access To View This Order")
            End If

            ' Admin mode marks the tracked transaction as a phone order; otherwise it is an
            ' internet order.
            If WebHelpers.AdminMode Then
                TrackType = "Phone"
            Else
                TrackType = "Internet"
            End If

            Dim strScript As String = ""
            Const strKey As String = "GoogleTrackOrderHeader"

            strScript += "<script language=javascript> " & vbCrLf
            ' The tax figure sums all four tax fields whatever the country. Math.Round on a
            ' Decimal rounds half to even, so 12.345 becomes 12.34. Text fields are
            ' JavaScript-encoded so quotes in city or country names cannot end the string literal.
            strScript += "pageTracker._addTrans(""" & orderID & """,""" & TrackType & """,""" & Math.Round(objCartDetail.GrandTotal, 2) & """,""" & Math.Round((objCartDetail.TaxAmount + objCartDetail.GSTTaxAmount + objCartDetail.HSTTaxAmount + objCartDetail.PSTTaxAmount), 2) & """,""" & Math.Round(objCartDetail.ShipCost, 2) & """,""" & HttpUtility.JavaScriptStringEncode(objCartDetail.ShipCity) & """,""" & HttpUtility.JavaScriptStringEncode(objCartDetail.ShipStateProvinceAbbr) & """,""" & HttpUtility.JavaScriptStringEncode(objCartDetail.ShipCountryName) & """); " & vbCrLf
            strScript += "</script>" & vbCrLf
            ' The fixed key means a second registration under it on the same page type is ignored.
            ClientScript.RegisterStartupScript(Me.GetType(), strKey, strScript)

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Private Sub PopulateOrderList(ByVal orderID As Integer)
        Dim ds As Data.DataSet
        Dim dr As Data.DataRow
        Dim objOrders As Orders
        Const strKey As String = "GoogleTrackOrderLines"
        Dim strScript As String = ""
        Try
            objOrders = New Orders
            ' The reader's rows are copied into a DataSet so the same rows can build the script
            ' and then be bound to MyList.
            ds = WebHelpers.ConvertDataReaderToDataSet(objOrders.ReturnOrderItems(orderID))

            strScript += "<script language=javascript> " & vbCrLf
            For Each dr In ds.Tables(0).Rows
                ' One _addItem call per row, each with the same order ID as the transaction;
                ' ItemID is trimmed and Price is cast to Decimal before rounding.
                strScript += "pageTracker._addItem(""" & orderID & """,""" & HttpUtility.JavaScriptStringEncode(dr("ItemID").ToString().Trim()) & """,""" & HttpUtility.JavaScriptStringEncode(dr("Name").ToString()) & """,""" & HttpUtility.JavaScriptStringEncode(dr("ProductType").ToString()) & """,""" & Math.Round(CType(dr("Price"), Decimal), 2) & """,""" & HttpUtility.JavaScriptStringEncode(dr("Quantity").ToString()) & """); "
            Next
            ' _trackTrans is appended once after the loop, even when the order has no rows.
            strScript += vbCrLf & "pageTracker._trackTrans();" & vbCrLf
            strScript += "</script>" & vbCrLf
            MyList.DataSource = ds
            MyList.DataBind()
            ' This is registered after the totals script, so the item calls follow the _addTrans
            ' call that declares the transaction.
            ClientScript.RegisterStartupScript(Me.GetType(), strKey, strScript)

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
