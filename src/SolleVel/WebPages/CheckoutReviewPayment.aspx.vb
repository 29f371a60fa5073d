Imports ZenmeVo.SolleVel.BusinessClasses
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Namespace SolleVel.WebPages
Public Class CheckoutReviewPayment
    Inherits ZenmeVo.SolleVel.BaseClasses.WebPage

    Protected WithEvents MyError As Global.System.Web.UI.WebControls.Label
    Protected WithEvents CheckoutReviewPayForm As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents MyList As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents lblSubTotal As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblShipCost As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblDiscount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblTaxAmount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblPSTTaxAmount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblGSTTaxAmount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblHSTTaxAmount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblGrandTotal As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblCurrency As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblBillFirstLastName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblBillAddressLine1And2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblBillCityState As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblBillPostalCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblBillCountryAbbr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblBillPhone As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblBillEmail As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblShipFirstLastName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblShipAddressLine1And2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblShipCityState As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblShipPostalCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblShipCountryAbbr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblShipPhone As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblShipEmail As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblShipMethodDesc As Global.System.Web.UI.WebControls.Label
    Protected WithEvents pnlDealerPayments As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents chkOpenAccount As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents chkCompanyCheck As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents CCType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents rfvCCType As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents CCMonth As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CCYear As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents rfvCCMonth As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents rflCCYear As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents CCName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfvCCName As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents CCNumber As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfvCCNumber As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents CCCSCNumber As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfvCCCSCNumber As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ddlSalesPerson As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtComment As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnContinueCheckout As Global.System.Web.UI.WebControls.ImageButton
    ''' <summary>
    ''' Holds the cart ID as text once the first page load has set it; the cart list and the order
    ''' submission both read it back with CInt, so it must already be filled before either runs.
    ''' </summary>
    Protected WithEvents CheckoutCode As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DealerCheckout As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents MASCustID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents MASCreditLimitUsed As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents MASShipMethKey As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents MASPmtTermsKey As Global.System.Web.UI.WebControls.TextBox

    ''' <summary>
    ''' On the first request this fills the totals before the item list, because the totals step
    ''' writes the cart ID into CheckoutCode and the list step reads it from there. Postbacks skip
    ''' both, and the controls keep their content from the earlier request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Page.IsPostBack = False Then
                Call PopulateShoppingCartTotals()
                'Only populate the cart list on initial page load and not on postbacks
                Call PopulateShoppingCartList()
            End If

            ' Both branches hide the sales person list, so it never shows whatever the admin mode
            ' is.
            If WebHelpers.AdminMode = True Then
                ddlSalesPerson.Visible = False
            Else
                'Used for future functionality where reps will buy on the site
                ddlSalesPerson.Visible = False
            End If
        Catch ex As Exception
            ' Any failure in loading is passed on to the caller instead of being handled on the
            ' page.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates and shows the cart's money totals, the billing and shipping addresses and the
    ''' shipping method. It also decides whether the order can be placed and whether the dealer
    ''' payment options replace the card fields.
    ''' </summary>
    Private Sub PopulateShoppingCartTotals()
        Try
            Dim MyShoppingCart As New BusinessClasses.ShoppingCart
            Dim MyCartDetails As BusinessClasses.ShoppingCart.CartDetails
            Dim MyPersonalInfo As New Customers
            Dim MyPersonalInfoDetails As Customers.CustomerDetails
            Dim MyCartID As Integer
            ' Gives an invariant-based format whose negative currency pattern 1 puts the sign
            ' before the symbol. A discount of -5 then shows as "-$5.00" rather than the culture
            ' default, which could be "($5.00)". Only the discount uses this format; the other
            ' amounts use the current culture's "C".
            Dim MyNumberFormat As New System.Globalization.NumberFormatInfo
            MyNumberFormat.CurrencyNegativePattern = 1
            MyNumberFormat.CurrencySymbol = "$"
            MyCartID = WebHelpers.ReturnCartIdFromCookie(True)
            ' Saves the cart ID on the page so PopulateShoppingCartList and
            ' btnContinueCheckout_Click can use it without reading the cookie again.
            CheckoutCode.Text = MyCartID.ToString
            ' Passes step 3 for this review page; the submit handler passes step 4 for the same
            ' cart.
            Call WebHelpers.VerifyCheckoutStep(MyCartID, 3)
            MyPersonalInfoDetails = MyPersonalInfo.ReturnCustomerDetails(WebHelpers.ValueUserIdentity())
            'Calculate the current cart totals
            Call MyShoppingCart.UpdateCartTotals(MyCartID)
            ' The details are read only after UpdateCartTotals, so the subtotal, tax and grand
            ' total shown reflect the cart as it is now.
            MyCartDetails = MyShoppingCart.ReturnCartDetails(MyCartID)
            'Populate the detail text boxes
            lblSubTotal.Text = MyCartDetails.SubTotal.ToString("C")
            lblDiscount.Text = MyCartDetails.Discount.ToString("C", MyNumberFormat)
            lblShipCost.Text = MyCartDetails.ShipCost.ToString("C")

            ' The currency label appears only when the cart ships to country ID 2, the same ID for
            ' which the confirmation email adds the currency conversion note.
            If MyCartDetails.ShipCountryID = 2 Then
                lblCurrency.Visible = True
            Else
                lblCurrency.Visible = False
            End If
            lblTaxAmount.Visible = True
            lblTaxAmount.Text = MyCartDetails.TaxAmount.ToString("C")


            lblGrandTotal.Text = MyCartDetails.GrandTotal.ToString("C")
            'Populate the billing address
            lblBillFirstLastName.Text = Server.HtmlEncode(MyCartDetails.BillFirstName & " " & MyCartDetails.BillLastName)
            lblBillAddressLine1And2.Text = Server.HtmlEncode(MyCartDetails.BillAddressLine1) & CStr(IIf(Len(MyCartDetails.BillAddressLine2) > 0, "<br>", "")) & Server.HtmlEncode(MyCartDetails.BillAddressLine2)
            lblBillCityState.Text = Server.HtmlEncode(MyCartDetails.BillCity & ", " & MyCartDetails.BillStateProvinceAbbr)
            lblBillPostalCode.Text = Server.HtmlEncode(MyCartDetails.BillPostalCode)
            lblBillCountryAbbr.Text = Server.HtmlEncode(MyCartDetails.BillCountryName)
            lblBillPhone.Text = Server.HtmlEncode(MyCartDetails.BillPhone)
            lblBillEmail.Text = Server.HtmlEncode(MyCartDetails.BillEmail)
            'Populate the shipping address
            lblShipFirstLastName.Text = Server.HtmlEncode(MyCartDetails.ShipFirstName & " " & MyCartDetails.ShipLastName)
            lblShipAddressLine1And2.Text = Server.HtmlEncode(MyCartDetails.ShipAddressLine1) & CStr(IIf(Len(MyCartDetails.ShipAddressLine2) > 0, "<br>", "")) & Server.HtmlEncode(MyCartDetails.ShipAddressLine2)
            lblShipCityState.Text = Server.HtmlEncode(MyCartDetails.ShipCity & ", " & MyCartDetails.ShipStateProvinceAbbr)
            lblShipPostalCode.Text = Server.HtmlEncode(MyCartDetails.ShipPostalCode)
            lblShipCountryAbbr.Text = Server.HtmlEncode(MyCartDetails.ShipCountryName)
            lblShipPhone.Text = Server.HtmlEncode(MyCartDetails.ShipPhone)
            lblShipEmail.Text = Server.HtmlEncode(MyCartDetails.ShipEmail)
            lblShipMethodDesc.Text = Server.HtmlEncode(MyCartDetails.ShipMethodDesc)
            ' Only a negative grand total blocks the order by hiding the submit button. A total of
            ' exactly $0.00 may still be submitted.
            If MyCartDetails.GrandTotal < 0 Then
                MyError.Text = "You Cannot Complete An Order With A Cart Total Less Then $0.00<br><br>"
                btnContinueCheckout.Visible = False
            Else
                btnContinueCheckout.Visible = True
            End If

            ' For approved dealers, the dealer payment panel and the open-account box are shown.
            ' All six card validators lose their client script and are hidden, so they neither run
            ' in the browser nor stop the postback when the card fields are left empty.
            If MyPersonalInfoDetails.ApprovedDealer = True Then
                pnlDealerPayments.Visible = True
                chkOpenAccount.Visible = True
                pnlDealerPayments.Visible = True
                chkCompanyCheck.Visible = False
                rfvCCMonth.EnableClientScript = False
                rflCCYear.EnableClientScript = False
                rfvCCNumber.EnableClientScript = False
                rfvCCCSCNumber.EnableClientScript = False
                rfvCCName.EnableClientScript = False
                rfvCCType.EnableClientScript = False
                rfvCCMonth.Visible = False
                rflCCYear.Visible = False
                rfvCCNumber.Visible = False
                rfvCCCSCNumber.Visible = False
                rfvCCName.Visible = False
                rfvCCType.Visible = False
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Formats each data row as the grid binds it. Header and footer rows fall into an empty case
    ''' and are left unchanged.
    ''' </summary>
    Private Sub MyList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles MyList.ItemDataBound
        Select Case e.Item.ItemType
            Case ListItemType.Header, ListItemType.Footer
            Case ListItemType.Item, ListItemType.AlternatingItem
                ' Reads the row's extended amount from the ExtendedAmount label and its discount
                ' from the text of cell 5. Both go through WebHelpers.SafeCastDecimal and are then
                ' turned into Double.
                Dim ExtendedAmount As Double = Convert.ToDouble(WebHelpers.SafeCastDecimal(CType(e.Item.FindControl("ExtendedAmount"), Label).Text))
                Dim ListDiscount As Double = Convert.ToDouble(WebHelpers.SafeCastDecimal(e.Item.Cells(5).Text))
                ' Rows with a negative extended amount get a shaded background on cells 1 to 4,
                ' which sets them apart from normal product lines.
                If ExtendedAmount < 0 Then
                    e.Item.Cells(1).BackColor = Drawing.Color.FromArgb(217, 227, 231)
                    e.Item.Cells(2).BackColor = Drawing.Color.FromArgb(217, 227, 231)
                    e.Item.Cells(3).BackColor = Drawing.Color.FromArgb(217, 227, 231)
                    e.Item.Cells(4).BackColor = Drawing.Color.FromArgb(217, 227, 231)
                End If
                ' A line that has a discount and a positive amount shows the old amount struck
                ' through, with the discounted amount below it in red. For example 50 with a
                ' discount of -5 shows "$50.00" struck out above a red "$45.00". All other rows
                ' show the amount as plain currency.
                If ListDiscount < 0 And ExtendedAmount > 0 Then
                    CType(e.Item.FindControl("ExtendedAmount"), Label).Text = "<span style='TEXT-DECORATION: line-through'>" & String.Format("{0:c}", ExtendedAmount) & "</span><br><font Color='Red'>" & String.Format("{0:c}", (ExtendedAmount + ListDiscount)) & "</font>"
                Else
                    CType(e.Item.FindControl("ExtendedAmount"), Label).Text = String.Format("{0:c}", ExtendedAmount)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Binds the cart's items to the grid. It depends on CheckoutCode having been filled by
    ''' PopulateShoppingCartTotals first.
    ''' </summary>
    Private Sub PopulateShoppingCartList()
        Try
            Dim MyShoppingCart As New BusinessClasses.ShoppingCart
            Dim MyCartID As Integer
            MyCartID = CInt(CheckoutCode.Text)
            ' An empty cart cannot be reviewed, so the shopper is sent back to the shopping cart
            ' page instead of seeing an empty grid.
            If MyShoppingCart.ReturnCartItemCount(MyCartID) = 0 Then
                Response.Redirect("/ShoppingCart.aspx")
            Else
                MyList.DataSource = MyShoppingCart.ReturnCartItems(MyCartID)
                MyList.DataBind()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Turns the cart into an order. It checks the card or the dealer payment choice, stores the
    ''' order, emails confirmations, removes the cart, and then redirects to the receipt page.
    ''' </summary>
    Private Sub btnContinueCheckout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContinueCheckout.Click
        Try
            Dim MyNumberFormat As New System.Globalization.NumberFormatInfo
            MyNumberFormat.CurrencyNegativePattern = 1
            MyNumberFormat.CurrencySymbol = "$"

            Dim objOrders As New Orders
            Dim objCart As New BusinessClasses.ShoppingCart
            Dim MyCartID As Integer
            Dim MyCartDetails As BusinessClasses.ShoppingCart.CartDetails
            Dim MyCustomerID As Integer
            Dim MyCrypto As New Cryptography
            Dim CreditCardType As Integer
            Dim CreditCardName As String
            Dim CreditCardNumber As String
            Dim CreditCardExpDate As String
            Dim CreditCardCSC As String
            Dim PaymentType As Integer
            Dim ValidCreditCard As Boolean
            Dim MyPersonalInfo As New Customers
            Dim MyPersonalInfoDetails As Customers.CustomerDetails
            Dim UseOpenAccount As Boolean
            Dim UseCompanyCheck As Boolean
            ' The cart ID comes from the value kept in CheckoutCode during the first load, not
            ' from the cookie.
            MyCartID = CInt(CheckoutCode.Text)
            Call WebHelpers.VerifyCheckoutStep(MyCartID, 4)
            MyCustomerID = WebHelpers.ValueUserIdentity()
            MyPersonalInfoDetails = MyPersonalInfo.ReturnCustomerDetails(MyCustomerID)
            'Dealer payment options apply only to approved dealers
            UseOpenAccount = MyPersonalInfoDetails.ApprovedDealer = True And chkOpenAccount.Checked = True
            UseCompanyCheck = MyPersonalInfoDetails.ApprovedDealer = True And chkCompanyCheck.Checked = True
            CreditCardType = CType(CCType.SelectedValue, Integer)
            CreditCardName = CCName.Text
            CreditCardNumber = CCNumber.Text
            ' The expiry date is built as month/year. A two-character month and a two-character
            ' year, such as "03" and "27", give "03/27" with length 5, which the check below
            ' requires. Any other length fails it.
            CreditCardExpDate = CCMonth.SelectedValue & "/" & CCYear.SelectedValue
            CreditCardCSC = CCCSCNumber.Text

            ' A card counts as valid only if every test passes: a type above 0, a name, a numeric
            ' number of at least 13 characters, a five-character expiry, a numeric CSC of at least
            ' 3 characters, and acceptance by Orders.ValidateCCNumber for that type.
            If CreditCardType > 0 And CreditCardName.Length > 0 And CreditCardNumber.Length >= 13 And CreditCardExpDate.Length = 5 And CreditCardCSC.Length >= 3 And IsNumeric(CreditCardNumber) = True And IsNumeric(CreditCardCSC) = True And objOrders.ValidateCCNumber(CreditCardType, CreditCardNumber) = True Then
                ValidCreditCard = True
            Else
                ValidCreditCard = False
            End If
            ' The order goes ahead if at least one payment route is usable: a valid card, an open
            ' account or a company check.
            If ValidCreditCard = True Or UseOpenAccount = True Or UseCompanyCheck = True Then
                ' Card number and CSC are RSA-encrypted before they are passed to InsertOrder.
                ' Without a valid card, the type is set to 6 and all card fields are blanked, so
                ' nothing the shopper typed is stored.
                If ValidCreditCard = True Then
                    CreditCardNumber = MyCrypto.RSAEncrypt(CreditCardNumber)
                    CreditCardCSC = MyCrypto.RSAEncrypt(CreditCardCSC)
                    PaymentType = 1
                Else
                    CreditCardType = 6
                    CreditCardNumber = ""
                    CreditCardName = ""
                    CreditCardExpDate = ""
                    CreditCardCSC = ""
                End If
                ' Open account takes priority over company check, and both override the card's
                ' type 1. For example, a dealer with a valid card who also ticks open account gets
                ' type 2, while the encrypted card data is still stored with the order.
                If UseOpenAccount = True Then
                    PaymentType = 2
                Else
                    If UseCompanyCheck = True Then
                        PaymentType = 3
                    End If
                End If
                'Create The Order From The Current Shopping Cart
                Dim MyOrderID As Integer
                Dim OrderCreationMode As String
                Dim OrderSource As String
                ' Admin-mode orders are marked "P" and others "I". Mode "P" also adds the
                ' account-setup paragraph to the confirmation email.
                If WebHelpers.AdminMode = True Then
                    OrderCreationMode = "P"
                Else
                    OrderCreationMode = "I"
                End If
                OrderSource = "Internet"
                ' The comment is cut to 485 characters and prefixed with "Internet - " (11
                ' characters), so the stored text is at most 496 characters.
                MyOrderID = objOrders.InsertOrder(MyCartID, MyCustomerID, CreditCardType, CreditCardName, CreditCardNumber, CreditCardExpDate, CreditCardCSC, PaymentType, OrderCreationMode, OrderSource & " - " & Left(txtComment.Text, 485))
                ' A positive order ID means the order was created. Zero or less leaves the cart in
                ' place and shows the error message instead.
                If MyOrderID > 0 Then
                    'On Successfull Order Submission Delete the cart and send a confimation email
                    Dim MyOrderItems As SqlDataReader = Nothing
                    ' Email building and sending sit in their own Try. A failure there is
                    ' swallowed so that cart deletion and the redirect still happen, and Finally
                    ' closes the item reader in every case.
                    Try
                        MyOrderItems = objOrders.ReturnOrderItems(MyOrderID)
                        ' The order details come back in the cart details structure, so the same
                        ' fields (PO number, totals, emails, country) describe the stored order.
                        MyCartDetails = objOrders.ReturnOrderDetails(MyOrderID)
                        Dim Body As String
                        Body = Body & "Thank you for shopping at www.redline-parts.example today, your confirmation number is: " & CStr(MyOrderID) & vbCrLf & vbCrLf
                        If MyCartDetails.PONumber.Length > 0 Then
                            Body = Body & "The PO Number you referenced for this order is: " & MyCartDetails.PONumber & vbCrLf & vbCrLf
                        End If
                        Body = Body & "Your order will be sent to our warehouse for processing ASAP.  To check the" & vbCrLf & _
                        "status of an order, please log in to the 'My Account' area of our website at" & vbCrLf & _
                        "www.redline-parts.example/SecureSSL/MyAccount.aspx." & vbCrLf & vbCrLf
                        If OrderCreationMode = "P" Then
                            Body = Body & "If you haven’t yet placed an order on redline-parts.example, our sales staff has " & vbCrLf
                            Body = Body & "already created an account for you.  You can obtain your username and " & vbCrLf
                            Body = Body & "password by visiting the ‘My Account’ page referenced above and " & vbCrLf
                            Body = Body & "clicking the forgotten password link on that page.  After you have " & vbCrLf
                            Body = Body & "obtained a username and password you can enter orders 24/7, track " & vbCrLf
                            Body = Body & "previous orders and even check current stock/prices of all Redline products." & vbCrLf & vbCrLf
                        End If
                        Body = Body & "If you have any questions about this order or any of our products please feel" & vbCrLf & _
                        "free to call or email customer service." & vbCrLf & vbCrLf
                        Body = Body & "Thank you," & vbCrLf & vbCrLf
                        Body = Body & "Redline Parts, Inc." & vbCrLf
                        Body = Body & "www.redline-parts.example/AboutUs.aspx" & vbCrLf
                        Body = Body & "555-0100" & vbCrLf & vbCrLf
                        Body = Body & "**Your Order Summary**" & vbCrLf
                        Body = Body & "-------------------------------------------------------------------------------------" & vbCrLf
                        ' The summary is a fixed-width text table. Product names are padded to 50
                        ' characters, and quantity, price and total to 10 each, so the columns
                        ' line up in a plain-text mail.
                        Body = Body & "Product Name".PadRight(50) & "Quantity".PadRight(10) & "Price".PadRight(10) & "Total".PadRight(10) & vbCrLf
                        Body = Body & "-------------------------------------------------------------------------------------" & vbCrLf
                        Do While MyOrderItems.Read()
                            ' Item ID and name are joined and then cut and padded to exactly 50
                            ' characters. Price and extended amount are rounded to two decimals
                            ' before padding. For example 12.345 becomes "12.34" under banker's
                            ' rounding.
                            Body = Body & Left(CStr(MyOrderItems("ItemID")) & " - " & CStr(MyOrderItems("Name")), 50).PadRight(50) & CStr(MyOrderItems("QTYOptionDesc")).PadRight(10) & CStr(Decimal.Round(CDec(MyOrderItems("Price")), 2)).PadRight(10) & CStr(Decimal.Round(CDec(MyOrderItems("ExtendedAmount")), 2)).PadRight(10) & vbCrLf
                        Loop
                        Body = Body & "-------------------------------------------------------------------------------------" & vbCrLf & vbCrLf
                        Body = Body & "Item Total: " & String.Format("{0:c}", (MyCartDetails.SubTotal)).PadLeft(10) & vbCrLf
                        Body = Body & "Shipping:   " & String.Format("{0:c}", (MyCartDetails.ShipCost)).PadLeft(10) & vbCrLf
                        ' The discount uses the same "-$" negative format as the review page, so
                        ' both show a negative discount the same way.
                        Body = Body & "Discount:   " & String.Format(MyNumberFormat, "{0:c}", MyCartDetails.Discount).PadLeft(10) & vbCrLf
                        ' Country ID 1 gets a single tax line. Country ID 2 gets separate PST, GST
                        ' and HST lines, each only when its amount is above zero. Other countries
                        ' get no tax line.
                        If MyCartDetails.ShipCountryID = 1 Then
                            Body = Body & "Tax:        " & String.Format("{0:c}", (MyCartDetails.TaxAmount)).PadLeft(10) & vbCrLf
                        Else
                            If MyCartDetails.ShipCountryID = 2 Then
                                If MyCartDetails.PSTTaxAmount > 0 Then
                                    Body = Body & "PST:        " & String.Format("{0:c}", (MyCartDetails.PSTTaxAmount)).PadLeft(10) & vbCrLf
                                End If
                                If MyCartDetails.GSTTaxAmount > 0 Then
                                    lblGSTTaxAmount.Visible = True
                                    Body = Body & "GST:        " & String.Format("{0:c}", (MyCartDetails.GSTTaxAmount)).PadLeft(10) & vbCrLf
                                End If
                                If MyCartDetails.HSTTaxAmount > 0 Then
                                    lblHSTTaxAmount.Visible = True
                                    Body = Body & "HST:        " & String.Format("{0:c}", (MyCartDetails.HSTTaxAmount)).PadLeft(10) & vbCrLf
                                End If
                            End If
                        End If
                        Body = Body & "----------------------" & vbCrLf
                        Body = Body & "Grand Total:" & String.Format("{0:c}", (MyCartDetails.GrandTotal)).PadLeft(10) & vbCrLf & vbCrLf
                        If MyCartDetails.ShipCountryID = 2 Then
                            Body = Body & "Note: Dollar amounts are shown in ($USD) and will be converted to" & vbCrLf & "Canadian at the current exchange rate and billed to your credit card." & vbCrLf
                        End If
                        Dim OrderNumberString As String
                        ' When the order has a PO number, it is added to the order number in the
                        ' subject, for example "1234 For PO#:A77".
                        If MyCartDetails.PONumber.Length > 0 Then
                            OrderNumberString = MyOrderID.ToString & " For PO#:" & MyCartDetails.PONumber
                        Else
                            OrderNumberString = MyOrderID.ToString
                        End If
                        ' Matching billing and shipping addresses get one email. Different
                        ' addresses get one each, with a shorter subject. Every order also sends a
                        ' copy to the sales address.
                        If MyCartDetails.BillEmail = MyCartDetails.ShipEmail Then
                            WebHelpers.SendSMTPMail("orders@redline-parts.example", MyCartDetails.BillEmail, "", "Redline Parts Order Confirmation #:" & OrderNumberString, Body)
                        Else
                            WebHelpers.SendSMTPMail("orders@redline-parts.example", MyCartDetails.BillEmail, "", "Redline Parts Confirmation #:" & OrderNumberString, Body)
                            WebHelpers.SendSMTPMail("orders@redline-parts.example", MyCartDetails.ShipEmail, "", "Redline Parts Confirmation #:" & OrderNumberString, Body)
                        End If
                        'Send email to sales staff about all new orders.
                        WebHelpers.SendSMTPMail("orders@redline-parts.example", "sales@redline-group.example", "", "Redline Parts Confirmation #:" & OrderNumberString, Body)
                    Catch ex As Exception

                    Finally
                        If MyOrderItems IsNot Nothing Then MyOrderItems.Close()
                    End Try
                    ' Removes the cart and expires its cookie by setting a past date, so the
                    ' browser drops it. Failures here are ignored so the shopper still reaches the
                    ' receipt.
                    Try
                        Call objCart.DeleteCart(MyCartID)
                        Context.Response.Cookies("JE_CartID").Expires = CDate("1/1/1980")
                    Catch ex As Exception

                    End Try
                    ' The new order ID goes on the query string so the receipt page can find the
                    ' order.
                    Response.Redirect("CheckoutReceipt.aspx?OrderID=" & MyOrderID)
                Else
                    MyError.Text = "There Was A Problem Creating This Order, Please Contact Support."
                End If
            End If
            ' This message appears only when none of the three payment routes was usable, which is
            ' exactly the case where the order block above was skipped.
            If ValidCreditCard = False And UseOpenAccount = False And UseCompanyCheck = False Then
                MyError.Text = "Invalid Credit Card Information (Verify Numbers and Card Type)"
            End If
        Catch ex As Exception
            ' A bare Throw passes the exception on with its original stack trace.
            Throw
        End Try
    End Sub
End Class
End Namespace
