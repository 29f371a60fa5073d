Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.Security
Imports System.Web.UI

Namespace SolleVel.WebPages
Public Class CheckoutShippingOptions
    Inherits BaseClasses.WebPage


    ''' <summary>
    ''' On first load it builds the shipping list from the cart found through the cookie; on every
    ''' request, postbacks included, it ends by checking the checkout step for the code held in
    ''' CheckoutCode.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ApprovedDealer As Boolean
        Try
            If WebHelpers.AdminMode = True Then
                chkPreferredCarrier.Visible = False
            Else
                chkPreferredCarrier.Visible = False
            End If

            ' The list and labels are built only on the first request, so postbacks keep the
            ' user's selection and the values set here.
            If Page.IsPostBack = False Then

                Dim Customers As New BusinessClasses.Customers
                Dim ShoppingCart As New BusinessClasses.ShoppingCart

                Dim CustomerDetails As BusinessClasses.Customers.CustomerDetails = Customers.ReturnCustomerDetails(WebHelpers.ValueUserIdentity())
                Dim CartDetails As BusinessClasses.ShoppingCart.CartDetails
                Dim ShipMethodProvider As Integer

                ' The cart ID is stored in CheckoutCode so that later calls on this page,
                ' including btnContinueCheckout_Click and VerifyCheckoutStep, use the same cart
                ' without reading the cookie again.
                CheckoutCode.Text = WebHelpers.ReturnCartIdFromCookie(True).ToString
                CartDetails = ShoppingCart.ReturnCartDetails(CheckoutCode.Text)
                ApprovedDealer = CustomerDetails.ApprovedDealer
                chkShipComplete.Checked = WebHelpers.SafeCastBoolean(CartDetails.ShipComplete)

                lblEstShipDate.Text = ShoppingCart.ReturnCartEstShipDate()

                ' Carts whose ship country ID is 5 or less get quoted prices. Any higher ID gets
                ' the fixed international list with zero prices, which agrees with
                ' ReturnQuotedShipPrice returning 0 for IDs above 5.
                If CartDetails.ShipCountryID <= 5 Then
                    ' PopulateShippingCostList reloads the cart details itself, so it reads the
                    ' cart after these updates rather than the CartDetails loaded above.
                    ShoppingCart.UpdateCartTotals(CheckoutCode.Text)
                    ShoppingCart.UpdateCartCheckoutStepID(CheckoutCode.Text, BaseClasses.Common.CheckoutSteps.Shipping)
                    PopulateShippingCostList(ApprovedDealer)
                    MyList.Visible = False
                Else
                    MyList.Visible = False
                    pnlIntlShipping.Visible = True
                    rblShippingOptions.Items.Clear()
                    ' Each item value is '<key>-<price>', and only the key before the dash is read
                    ' on submit. These keys (17, 18, 21) fall to the Case Else of
                    ' ReturnQuotedShipPrice, which gives a price of 0.
                    rblShippingOptions.Items.Add(New ListItem("UPS International Express", "17-0.00"))
                    rblShippingOptions.Items.Add(New ListItem("UPS International Expedite", "18-0.00"))
                    rblShippingOptions.Items.Add(New ListItem("Use My Preferred Shipping Method", "21-0.00"))

                    ' A positive ShipMethodProvider would preselect the matching item. Setting
                    ' SelectedValue to a value not in the list raises an exception, which the
                    ' inner Try discards, leaving no selection.
                    If ShipMethodProvider = 0 Then
                        rblShippingOptions.SelectedValue = "21-0.00"
                    ElseIf ShipMethodProvider > 0 Then
                        Try
                            rblShippingOptions.SelectedValue = ShipMethodProvider.ToString & "-0.00"
                        Catch ex As Exception

                        End Try
                    End If

                End If

            End If

            ' Runs after the first-load block on every request, using the cart code already in
            ' CheckoutCode.
            WebHelpers.VerifyCheckoutStep(CheckoutCode.Text, BaseClasses.Common.CheckoutSteps.Shipping)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds the domestic option list. Each item value is '&lt;key&gt;-&lt;price&gt;', where the
    ''' key is 3 for Ground, 2 for three-day, 8 for two-day or 1 for overnight. These are the same
    ''' keys that btnContinueCheckout_Click maps to method IDs and that ReturnQuotedShipPrice
    ''' prices.
    ''' </summary>
    Private Sub PopulateShippingCostList(Optional ByVal ApprovedDealer As Boolean = False)

        Try

            Dim ShoppingCart As New BusinessClasses.ShoppingCart
            Dim CartDetails As BusinessClasses.ShoppingCart.CartDetails
            Dim Shipping As New BusinessClasses.Shipping
            Dim ShipPrice As New BusinessClasses.ShipPrices
            Dim CartItems As DataSet

            ' The cart ID is read from the cookie for each of the three calls. The quote uses the
            ' cart subtotal, items, destination state and postal code, the configured origin ZIP
            ' and the free-upgrade flag.
            CartItems = ShoppingCart.ReturnCartItemsWRTQ(WebHelpers.ReturnCartIdFromCookie(True))
            CartDetails = ShoppingCart.ReturnCartDetails(WebHelpers.ReturnCartIdFromCookie(True))
            ShipPrice = Shipping.ReturnTotalShipQuote(WebHelpers.ReturnCartIdFromCookie(True), Convert.ToDouble(CartDetails.SubTotal), CartItems, CartDetails.ShipStateProvinceAbbr, WebHelpers.UPSShipFromZipUS, CartDetails.ShipPostalCode, WebHelpers.SafeCastBoolean(CartDetails.FreeUpgradeShipping))

            rblShippingOptions.Items.Clear()

            ' Customers who are not approved dealers get a fixed Ground price based on the
            ' subtotal instead of the quote. For example, a subtotal of 149.99 lists Ground at 7
            ' with value '3-7', and a subtotal of 150 or more lists it free with value '3-0'.
            ' Dealers get the quoted Ground price, shown only when it is above zero.
            If ApprovedDealer = False Then
                If CartDetails.SubTotal < 150 Then
                    rblShippingOptions.Items.Add(New ListItem("Ground Service - (" & String.Format("{0:c}", 7.0R) & ")", "3-" & 7.0R.ToString))
                Else
                    rblShippingOptions.Items.Add(New ListItem("Ground Service - (" & String.Format("{0:c}", 0.0R) & ")", "3-" & 0.0R.ToString))
                End If

            Else
                If ShipPrice.UPSGrnd > 0.0R Then
                    rblShippingOptions.Items.Add(New ListItem("Ground Service - (" & String.Format("{0:c}", ShipPrice.UPSGrnd) & ")", "3-" & ShipPrice.UPSGrnd.ToString))
                End If
            End If
            ' Each express option appears only when its quote is above zero; a zero or negative
            ' price omits that option.
            If ShipPrice.UPS3Day > 0.0R Then
                rblShippingOptions.Items.Add(New ListItem("Express 3-Day Service - (" & String.Format("{0:c}", ShipPrice.UPS3Day) & ")", "2-" & ShipPrice.UPS3Day.ToString))
            End If
            If ShipPrice.UPS2Day > 0.0R Then
                rblShippingOptions.Items.Add(New ListItem("Express 2-Day Service - (" & String.Format("{0:c}", ShipPrice.UPS2Day) & ")", "8-" & ShipPrice.UPS2Day.ToString))
            End If
            If ShipPrice.UPSNextDay > 0.0R Then
                rblShippingOptions.Items.Add(New ListItem("Overnight Service - (" & String.Format("{0:c}", ShipPrice.UPSNextDay) & ")", "1-" & ShipPrice.UPSNextDay.ToString))
            End If

            ' The check uses the quoted prices only, not the items in the list, so a non-dealer
            ' list holding its fixed Ground item still throws when all four quotes are zero.
            If ShipPrice.UPSGrnd = 0.0R And ShipPrice.UPS3Day = 0.0R And ShipPrice.UPS2Day = 0.0R And ShipPrice.UPSNextDay = 0.0R Then
                Throw New Exception("No Shipping options were added to the checkout shipping screen.  Verify ship values are returned.")

            Else
                Try
                    ' Preselects the first option added; the Try discards the error if the list is
                    ' empty.
                    rblShippingOptions.Items(0).Selected = True
                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub MyList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles MyList.ItemDataBound

    End Sub

    ''' <summary>
    ''' Turns the chosen '&lt;key&gt;-&lt;price&gt;' value into a stored ship method ID and
    ''' validates the overnight add-ons and destination. It then saves the method with a price
    ''' recomputed by ReturnQuotedShipPrice, ignoring the price part of the value, and moves on to
    ''' payment review.
    ''' </summary>
    Private Sub btnContinueCheckout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinueCheckout.Click

        Dim ShipMethodID As Integer
        Try

            If rblShippingOptions.SelectedValue <> "" Then

                Dim ShoppingCart As New BusinessClasses.ShoppingCart
                Dim CartDetails As BusinessClasses.ShoppingCart.CartDetails = ShoppingCart.ReturnCartDetails(CheckoutCode.Text)

                ' Implicit conversion of the cart code text; a non-numeric value throws here and
                ' the Catch rethrows it.
                Dim CartCode As Integer = CheckoutCode.Text
                ' Example: a selected value of '8-24.5' splits on '-' to give key 8.
                Dim ShipMethodKey As Integer = WebHelpers.SafeCastInteger(rblShippingOptions.SelectedValue.Split("-").GetValue(0))
                Dim ShipPrice As Decimal = ReturnQuotedShipPrice(ShipMethodKey, CartCode, CartDetails)

                ' Collect account: the carrier comes from ReturnShipMethodProvider applied to the
                ' cart's stored MAS key. Ground (key 3) becomes 12 for FedEx and 7 otherwise. Keys
                ' 1, 2 and 8 become 4, 6 and 5 for UPS or an unlisted carrier. Keys 17 and 18
                ' become 19 and 20, and keys 21 and 9 pass through unchanged.
                If chkCollectAccount.Checked = True Then
                    If ShipMethodKey = 1 Then
                        If ReturnShipMethodProvider(CartDetails.MASShipMethKey) = "UPS" Then
                            ShipMethodID = 4
                        ElseIf ReturnShipMethodProvider(CartDetails.MASShipMethKey) = "FEDEX" Then
                        Else
                            ShipMethodID = 4
                        End If

                    ElseIf ShipMethodKey = 2 Then
                        If ReturnShipMethodProvider(CartDetails.MASShipMethKey) = "UPS" Then
                            ShipMethodID = 6
                        ElseIf ReturnShipMethodProvider(CartDetails.MASShipMethKey) = "FEDEX" Then
                        Else
                            ShipMethodID = 6
                        End If

                    ElseIf ShipMethodKey = 3 Then
                        If ReturnShipMethodProvider(CartDetails.MASShipMethKey) = "UPS" Then
                            ShipMethodID = 7
                        ElseIf ReturnShipMethodProvider(CartDetails.MASShipMethKey) = "FEDEX" Then
                            ShipMethodID = 12
                        Else
                            ShipMethodID = 7
                        End If
                    ElseIf ShipMethodKey = 8 Then
                        If ReturnShipMethodProvider(CartDetails.MASShipMethKey) = "UPS" Then
                            ShipMethodID = 5
                        ElseIf ReturnShipMethodProvider(CartDetails.MASShipMethKey) = "FEDEX" Then
                        Else
                            ShipMethodID = 5
                        End If
                    ElseIf ShipMethodKey = 17 Then
                        ShipMethodID = 19
                    ElseIf ShipMethodKey = 18 Then
                        ShipMethodID = 20
                    ElseIf ShipMethodKey = 21 Then
                        ShipMethodID = 21
                    ElseIf ShipMethodKey = 9 Then
                        ShipMethodID = 9
                    End If

                Else

                    ' Prepaid shipping: the carrier comes from chkPreferredCarrier. FEDEX gives
                    ' 16, 14, 13 or 15 for keys 1, 2, 3 and 8, while UPS or any other value keeps
                    ' the key as the ID. Keys 17, 18, 21 and 9 pass through unchanged.
                    If ShipMethodKey = 1 Then
                        If chkPreferredCarrier.SelectedValue = "UPS" Then
                            ShipMethodID = 1
                        ElseIf chkPreferredCarrier.SelectedValue = "FEDEX" Then
                            ShipMethodID = 16
                        Else
                            ShipMethodID = 1
                        End If
                        ' The overnight add-ons override the carrier choice. The Saturday check
                        ' comes second, so it wins if both boxes are ticked, although the
                        ' validation below rejects that case before saving.
                        If chkOvernightAM.Checked = True Then
                            ShipMethodID = 11
                        End If
                        If chkOvernightSat.Checked = True Then
                            ShipMethodID = 10
                        End If
                    ElseIf ShipMethodKey = 2 Then
                        If chkPreferredCarrier.SelectedValue = "UPS" Then
                            ShipMethodID = 2
                        ElseIf chkPreferredCarrier.SelectedValue = "FEDEX" Then
                            ShipMethodID = 14
                        Else
                            ShipMethodID = 2
                        End If
                    ElseIf ShipMethodKey = 3 Then
                        If chkPreferredCarrier.SelectedValue = "UPS" Then
                            ShipMethodID = 3
                        ElseIf chkPreferredCarrier.SelectedValue = "FEDEX" Then
                            ShipMethodID = 13
                        Else
                            ShipMethodID = 3
                        End If
                    ElseIf ShipMethodKey = 8 Then
                        If chkPreferredCarrier.SelectedValue = "UPS" Then
                            ShipMethodID = 8
                        ElseIf chkPreferredCarrier.SelectedValue = "FEDEX" Then
                            ShipMethodID = 15
                        Else
                            ShipMethodID = 8
                        End If
                    ElseIf ShipMethodKey = 17 Then
                        ShipMethodID = 17
                    ElseIf ShipMethodKey = 18 Then
                        ShipMethodID = 18
                    ElseIf ShipMethodKey = 21 Then
                        ShipMethodID = 21
                    ElseIf ShipMethodKey = 9 Then
                        ShipMethodID = 9
                    End If

                End If

                ' The checks run in order, and the first that matches sets the message and skips
                ' the save. For example, ticking both add-ons with key 2 reports the first
                ' message, not the second.
                If chkOvernightAM.Checked = True And chkOvernightSat.Checked = True Then
                    MyError.Text = "Saturday Delivery and Early AM service cannot both be selected.<br>Please call to place an order with these shipping options."
                ElseIf (chkOvernightAM.Checked = True Or chkOvernightSat.Checked = True) And ShipMethodKey <> 1 Then
                    MyError.Text = "Saturday and Early AM services are only avaliable with Overnight Shipping."
                ElseIf (chkOvernightAM.Checked = True Or chkOvernightSat.Checked = True) And chkCollectAccount.Checked = True Then
                    MyError.Text = "Saturday and Early AM services cannot be used with a collect shipping account.<br>Please call to place an order with these shipping options."
                ElseIf ((CartDetails.ShipStateProvinceID = "2" Or CartDetails.ShipStateProvinceID = "11" Or CartDetails.ShipStateProvinceID = "65" Or CartDetails.ShipStateProvinceID = "66" Or CartDetails.ShipStateProvinceID = "67") And (ShipMethodKey = 3 Or ShipMethodKey = 2)) Then
                    MyError.Text = "Ground Service Not Avaliable, Please Choose 2-Day Service."
                Else

                    ' Only reached when every check passes; ShipMethodID is stored together with
                    ' the ship-complete flag and the recomputed price.
                    ShoppingCart.UpdateCartShipMethodID(CartCode, ShipMethodID, chkShipComplete.Checked, ShipPrice)
                    Response.Redirect("CheckoutReviewPayment.aspx")

                End If

            Else

                ' Reached when no option is selected, for example when the list could not
                ' preselect an item.
                MyError.Text = "You Must Enter A Shipping Option."

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the price for a list key from a fresh quote rather than taking the value shown in
    ''' the list. The Ground rule repeats PopulateShippingCostList: non-dealers pay 7 below a 150
    ''' subtotal and 0 otherwise, and dealers pay the quote. Keys 2, 8 and 1 take the three-day,
    ''' two-day and overnight quotes. Any other key, and any country ID above 5, returns 0.
    ''' </summary>
    Private Function ReturnQuotedShipPrice(ByVal ShipMethodKey As Integer, ByVal CartCode As Integer, ByVal CartDetails As BusinessClasses.ShoppingCart.CartDetails) As Decimal
        If CartDetails.ShipCountryID > 5 Then
            Return 0D
        End If

        Dim Customers As New BusinessClasses.Customers
        Dim ApprovedDealer As Boolean = Customers.ReturnCustomerDetails(WebHelpers.ValueUserIdentity()).ApprovedDealer
        Dim ShoppingCart As New BusinessClasses.ShoppingCart
        Dim Shipping As New BusinessClasses.Shipping
        Dim CartItems As DataSet = ShoppingCart.ReturnCartItemsWRTQ(CartCode)
        Dim Quote As BusinessClasses.ShipPrices = Shipping.ReturnTotalShipQuote(CartCode, Convert.ToDouble(CartDetails.SubTotal), CartItems, CartDetails.ShipStateProvinceAbbr, WebHelpers.UPSShipFromZipUS, CartDetails.ShipPostalCode, WebHelpers.SafeCastBoolean(CartDetails.FreeUpgradeShipping))

        Select Case ShipMethodKey
            Case 3
                If ApprovedDealer = False Then
                    If CartDetails.SubTotal < 150 Then
                        Return Convert.ToDecimal(7.0R)
                    Else
                        Return 0D
                    End If
                Else
                    Return Convert.ToDecimal(Quote.UPSGrnd)
                End If
            Case 2
                Return Convert.ToDecimal(Quote.UPS3Day)
            Case 8
                Return Convert.ToDecimal(Quote.UPS2Day)
            Case 1
                Return Convert.ToDecimal(Quote.UPSNextDay)
            Case Else
                Return 0D
        End Select

    End Function

    ''' <summary>
    ''' Maps a MAS ship method key to a list key. Two MAS keys lead to each international option,
    ''' and any unlisted key returns 0, which matches no list item.
    ''' </summary>
    Private Function ReturnShipMethodDefault(ByVal MASShipMethKey As Integer) As Integer
        Select Case MASShipMethKey
            Case 52
                Return 3 'Ground
            Case 53
                Return 2 '3-Day
            Case 51
                Return 8 '2-Day
            Case 45
                Return 1 'Overnight
            Case 17, 138
                Return 17 'UPS International Express
            Case 25, 139
                Return 18 'UPS International Expedite
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Looks up the key wrapped in commas; for example, 45 is searched as ',45,', so it cannot
    ''' match inside 145. Entries at either end of a key list match only if that list itself starts
    ''' and ends with a comma. UPS is checked first, and an empty string means neither list holds
    ''' the key.
    ''' </summary>
    Private Function ReturnShipMethodProvider(ByVal MASShipMethKey As Integer) As String
        If InStr(WebHelpers.UPSCollectShippingKeys, "," & MASShipMethKey.ToString & ",") > 0 Then
            Return "UPS"
        ElseIf InStr(WebHelpers.FedExCollectShippingKeys, "," & MASShipMethKey.ToString & ",") > 0 Then
            Return "FEDEX"
        Else
            Return ""
        End If

    End Function

End Class
End Namespace
