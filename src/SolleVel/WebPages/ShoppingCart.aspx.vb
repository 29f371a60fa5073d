Imports System.Web.UI.WebControls

Namespace SolleVel.WebPages

    Partial Public Class ShoppingCart
        Inherits BaseClasses.WebPage

        ''' <summary>
        ''' Runs on every request but does its work only when the cookie yields a positive cart id.
        ''' The first, non-postback request saves any grid edits, applies dealer prices and binds
        ''' the grid, then builds the quote panel. A missing or broken cart instead shows an error,
        ''' expires the cart cookie and hides the details panel. Postbacks skip all of this and
        ''' leave saving and rebinding to the button and grid handlers.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


            ' A zero or negative id counts as a broken cart and goes to the Else branch. The False
            ' argument differs from the True passed in MyList_ItemCommand.
            Dim CartID As Integer = WebHelpers.ReturnCartIdFromCookie(False)

            If CartID > 0 Then

                ' Postbacks are handled by UpdateBtn_Click, CheckoutBtn_Click and
                ' MyList_ItemCommand, which each save or rebind for themselves, so this block runs
                ' once per visit.
                If Not Page.IsPostBack Then

                    ' CheckoutCode is the shared holder of the cart id.
                    ' UpdateShoppingCartDatabase, UpdateDealerPrices, PopulateShoppingCartList and
                    ' CheckoutBtn_Click all parse it back with CType. It must be set before any of
                    ' them runs, and the label must keep its text across postbacks.
                    CheckoutCode.Text = CartID.ToString()

                    ' On a first request the grid has not been bound yet, so MyList.Items is empty
                    ' and the save loop runs zero times.
                    UpdateShoppingCartDatabase()

                    ' Repricing happens before binding so that the grid reads the dealer prices
                    ' just written to the cart.
                    UpdateDealerPrices()

                    ' Binding raises MyList_ItemDataBound for each row and then the footer, which
                    ' fills cartTotal and cartDiscounts before the footer prints them.
                    PopulateShoppingCartList()

                    'Build the quote script if there is one 
                    Dim QuoteData As New DataSet

                    ' The handler only rethrows, so any failure in the quote lookup reaches the
                    ' page's normal error handling.
                    Try
                        'Get Quote Data If Any
                        If WebHelpers.ValueQuoteItem <> "" Then
                            ' The quote is looked up for a single item, quantity and unit option.
                            ' The unit values match the grid's dropdown: 1 Single, 2 Set, 3 Left,
                            ' 4 Right.
                            Dim BL_Cart As New BusinessClasses.ShoppingCart
                            Dim ClsCustomers As New BusinessClasses.Customers
                            ' These stay empty and False for anonymous visitors, so their quote is
                            ' priced as a non-dealer with no account.
                            Dim accountIdentifier As String
                            Dim IsApprovedDealer As Boolean
                            Dim ItemID As String = WebHelpers.ValueQuoteItem
                            Dim QuoteQTY As Integer = WebHelpers.ValueQuoteQTY
                            Dim QuoteUnitOption As Integer = WebHelpers.ValueQuoteUnitOption
                            'Check if user logged in.  Otherwise don't .
                            If User.Identity.Name = "" Or User.Identity.Name = "0" Or User.Identity.Name = "-1" Or User.Identity.Name = "-2" Then
                                ' Identity names of "", "0", "-1" and "-2" are all treated as not
                                ' logged in.
                                accountIdentifier = ""
                                IsApprovedDealer = False
                            Else
                                'Get Approved dealer status from ERP Customers Table Linked to MAS500.  Use Web ID as Customer Login Name to match ERP Customer ID.
                                Dim CustomerDetails = ClsCustomers.ReturnCustomerDetails(WebHelpers.ValueUserIdentity)
                                ' For a logged-in user the customer record supplies both the
                                ' account id and the dealer flag passed to the quote query.
                                accountIdentifier = CustomerDetails.ERPCustID
                                IsApprovedDealer = CustomerDetails.ApprovedDealer
                            End If
                            ' Only the first row of the first table is read below, so extra rows
                            ' are ignored.
                            QuoteData = BL_Cart.ReturnItemQuote(CartID, WebHelpers.SafeCastString(accountIdentifier), IsApprovedDealer, ItemID, QuoteQTY, QuoteUnitOption)
                            If QuoteData.Tables(0).Rows.Count > 0 Then
                                'Set Available Qty

                                Dim ATSL As Integer
                                ' These hold the four stock counts. Only the one matching
                                ' QuoteUnitOption is tested by each light condition.
                                Dim ATSR As Integer
                                Dim ATSSingle As Integer
                                Dim ATSSet As Integer

                                ' Each column goes through SafeCastInteger, so the comparisons
                                ' below always work on integers.
                                ATSSingle = WebHelpers.SafeCastInteger(QuoteData.Tables(0).Rows(0)("StockSingle"))
                                ATSSet = WebHelpers.SafeCastInteger(QuoteData.Tables(0).Rows(0)("StockSet"))
                                ATSL = WebHelpers.SafeCastInteger(QuoteData.Tables(0).Rows(0)("StockL"))
                                ATSR = WebHelpers.SafeCastInteger(QuoteData.Tables(0).Rows(0)("StockR"))
                                'Availabilty Indicators
                                'If no products are available at all for the selection then show red light.
                                If (ATSSingle <= 0 And QuoteUnitOption = 1) Or (ATSSet <= 0 And QuoteUnitOption = 2) Or (ATSL <= 0 And QuoteUnitOption = 3) Or (ATSR <= 0 And QuoteUnitOption = 4) Then
                                    ' The light follows the selected unit's stock. For example,
                                    ' unit 2 with StockSet 3 and quantity 5 is not red (3 > 0) and
                                    ' not green (3 < 5), so it shows yellow. A unit option outside
                                    ' 1 to 4 matches neither test and also falls through to
                                    ' yellow.
                                    lblQuoteStockStatus.InnerHtml = "<img src='/images/DashRedLight.gif' />"

                                ElseIf (ATSSingle >= QuoteQTY And QuoteUnitOption = 1) Or (ATSSet >= QuoteQTY And QuoteUnitOption = 2) Or (ATSL >= QuoteQTY And QuoteUnitOption = 3) Or (ATSR >= QuoteQTY And QuoteUnitOption = 4) Then
                                    'If there are enough products available then show green light.
                                    lblQuoteStockStatus.InnerHtml = "<img src='/images/DashGreenLight.gif' />"
                                Else
                                    'If there are only some of the requested items available then show yellow light.
                                    lblQuoteStockStatus.InnerHtml = "<img src='/images/DashYellowLight.gif' />"
                                End If

                                ' ProdDesc from the quote row fills the part number label.
                                lblQuotePartNumber.InnerHtml = WebHelpers.SafeCastString(QuoteData.Tables(0).Rows(0)("ProdDesc"))
                                'We need to always show prices because dealer prices don't work on this site
                                If WebHelpers.SafeCastDecimal(QuoteData.Tables(0).Rows(0)("Price")) <> WebHelpers.SafeCastDecimal(QuoteData.Tables(0).Rows(0)("RetailPrice")) Then
                                    ' The test is inequality rather than less-than, so any
                                    ' difference from RetailPrice shows the red struck-through
                                    ' retail value under the price. For example, Price 8 and
                                    ' RetailPrice 10 give "$8.00" above a struck "$10.00" under a
                                    ' dollar culture. The "{0:c}" format follows the current
                                    ' culture.
                                    lblQuoteUnitPrice.InnerHtml = String.Format("{0:c}", WebHelpers.SafeCastDecimal(QuoteData.Tables(0).Rows(0)("Price"))) + "<div style='COLOR: red; TEXT-DECORATION: line-through'>" + String.Format("{0:c}", WebHelpers.SafeCastDecimal(QuoteData.Tables(0).Rows(0)("RetailPrice"))) + "</div>"
                                    ' The subtotal uses the same layout, pairing ExtendedAmount
                                    ' with RetailSubtotal.
                                    lblQuoteSubTotal.InnerHtml = String.Format("{0:c}", WebHelpers.SafeCastDecimal(QuoteData.Tables(0).Rows(0)("ExtendedAmount"))) + "<div style='COLOR: red; TEXT-DECORATION: line-through'>" + String.Format("{0:c}", WebHelpers.SafeCastDecimal(QuoteData.Tables(0).Rows(0)("RetailSubtotal"))) + "</div>"
                                Else
                                    ' When the two prices are equal, only the plain amounts are
                                    ' shown, with no struck retail line.
                                    lblQuoteSubTotal.InnerHtml = String.Format("{0:c}", WebHelpers.SafeCastDecimal(QuoteData.Tables(0).Rows(0)("ExtendedAmount")))
                                    lblQuoteUnitPrice.InnerHtml = String.Format("{0:c}", WebHelpers.SafeCastDecimal(QuoteData.Tables(0).Rows(0)("Price")))

                                End If
                                'Set quote form partnumber and qty fields
                                divQuoteScript.InnerHtml = "<script language='javascript'>document.Buy.ItemIDText.value = '" & System.Web.HttpUtility.JavaScriptStringEncode(WebHelpers.ValueQuoteItem) & "';document.Buy.QuantityText.value = '" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(WebHelpers.ValueQuoteQTY)) & "';</script>"
                            Else
                                ' Passing False lets the rest of this handler run after the
                                ' redirect is issued, so pnlQuote is still set visible below. The
                                ' message travels back to this page in the CartItemAdded query
                                ' value.
                                Response.Redirect("ShoppingCart.aspx?CartItemAdded=Product+Not+Found.+Please+Try+Adding+The+Item+Again.", False)
                            End If
                            ' The panel is shown whenever a quote item value exists, whether or
                            ' not the quote row was found.
                            pnlQuote.Visible = True
                        Else
                            'Hide the quote panel because there is no quote data
                            pnlQuote.Visible = False
                        End If


                    Catch ex As Exception

                        ' The exception is rethrown unchanged after the block's only other work.
                        Throw ex
                    End Try


                End If

            Else

                ' This branch is reached only for a cart id of zero or less. Expiring the cookie
                ' with a past date makes the browser drop it, so the next visit starts without the
                ' bad id.
                MyError.Text = "A problem was detected with your shopping cart while visiting this page.<br>" & _
                    "If the problem continues, please delete your cookies or contact tech support for assistance."

                'Destroy the cookie
                Context.Response.Cookies("JE_CartID").Expires = "1/1/1980"
                ' Hiding DetailsPanel leaves only the error message visible.
                DetailsPanel.Visible = False

                ' Nothing below this point needs to run for a broken cart.
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' This field sums the positive extended amounts of the rows bound before the footer. It
        ''' starts at zero with each new page instance, so it covers one request's bind.
        ''' </summary>
        Private cartTotal As Double
        ''' <summary>
        ''' Works on each grid row as it binds. It reads the bound labels back as numbers, then sets
        ''' the stock light, the lead-time note, shading, price display and unit dropdown. It also
        ''' adds each row's amount to the running totals that the Footer case prints. DataGrid
        ''' creates its footer after all data rows, so both totals are complete by then.
        ''' </summary>
        Private Sub MyList_ItemDataBound(ByVal sender As Object, _
                ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) _
                Handles MyList.ItemDataBound
            Dim AvailableLeft As Integer
            Dim AvailableRight As Integer
            Dim AvailableSet As Integer
            Dim AvailableSingle As Integer
            Dim QuantityRequested As Integer
            Dim LeadTimeMessage As String = ""
            ' The ERP helper is used only for rows whose selected unit has no stock.
            Dim erp As New BusinessClasses.ERPHelper
            Dim LeadTimeExpectedDate As DateTime
            Select Case e.Item.ItemType
                Case ListItemType.Item, ListItemType.AlternatingItem
                    ' Stock and price values come back out of the row's template labels as text,
                    ' so every number here depends on what those labels were bound with.
                    AvailableSingle = WebHelpers.SafeCastInteger((CType(e.Item.FindControl("lblATSSingle"), Label)).Text)
                    AvailableSet = WebHelpers.SafeCastInteger((CType(e.Item.FindControl("lblATSSet"), Label)).Text)
                    AvailableLeft = WebHelpers.SafeCastInteger((CType(e.Item.FindControl("lblATSL"), Label)).Text)
                    AvailableRight = WebHelpers.SafeCastInteger((CType(e.Item.FindControl("lblATSR"), Label)).Text)
                    Dim itemUnitOption As Integer = WebHelpers.SafeCastInteger((CType(e.Item.FindControl("UnitOptionHold"), Label)).Text)
                    QuantityRequested = WebHelpers.SafeCastInteger((CType(e.Item.FindControl("Quantity"), TextBox)).Text)
                    Dim ItemExtended As Double = Convert.ToDouble(WebHelpers.SafeCastDecimal((CType(e.Item.FindControl("ExtendedAmount"), Label)).Text))
                    Dim ItemPrice As Double = Convert.ToDouble(WebHelpers.SafeCastDecimal((CType(e.Item.FindControl("Price"), Label)).Text))
                    Dim ItemRetailExtended As Double = Convert.ToDouble(WebHelpers.SafeCastDecimal((CType(e.Item.FindControl("RetailExtendedAmount"), Label)).Text))
                    Dim ItemRetailPrice As Double = Convert.ToDouble(WebHelpers.SafeCastDecimal((CType(e.Item.FindControl("RetailItemAmount"), Label)).Text))
                    ' Only a negative value in this cell changes the display, switching the
                    ' extended amount to a struck original plus an adjusted red amount.
                    Dim priceAdjustment As Double = Convert.ToDouble(WebHelpers.SafeCastDecimal((e.Item.Cells(7)).Text))

                    ' The unit the line holds (1 single, 2 set, 3 left, 4 right) has no stock.
                    Dim UnitOutOfStock As Boolean = (AvailableSingle <= 0 And itemUnitOption = 1) Or (AvailableSet <= 0 And itemUnitOption = 2) Or (AvailableLeft <= 0 And itemUnitOption = 3) Or (AvailableRight <= 0 And itemUnitOption = 4)
                    ' Out-of-stock rows ask the ERP helper for a lead time for the requested
                    ' quantity. That date is shown in red in short date format in
                    ' divDateAvailable.
                    If UnitOutOfStock Then
                        Dim strItemID As String = CType(e.Item.FindControl("ItemID"), Label).Text
                        ' The item id is read from the row's ItemID label, and the third argument
                        ' is passed empty.
                        Dim returnVals As BusinessClasses.InventoryData = erp.GetInventoryData(QuantityRequested, strItemID, "")
                        LeadTimeExpectedDate = returnVals.LeadTime
                        LeadTimeMessage = "<Font color='Red''>Date Expected : " & Format(LeadTimeExpectedDate, "Short Date") & "</font>"

                        CType(e.Item.FindControl("divDateAvailable"), System.Web.UI.HtmlControls.HtmlGenericControl).InnerHtml = LeadTimeMessage
                    Else
                        ' In-stock rows get no lead-time text and leave divDateAvailable as bound.
                        LeadTimeMessage = ""
                    End If

                    ' Exactly one of the three light images is left visible per row. For example,
                    ' unit 3 with AvailableLeft 2 shows green for quantity 2 and yellow for
                    ' quantity 4. A unit option outside 1 to 4 is neither out of stock nor fully
                    ' stocked, so it shows yellow.
                    If UnitOutOfStock Then
                        CType(e.Item.FindControl("imgDashRedLight"), Web.UI.WebControls.Image).Visible = True
                        CType(e.Item.FindControl("imgDashYellowLight"), Web.UI.WebControls.Image).Visible = False
                        CType(e.Item.FindControl("imgDashGreenLight"), Web.UI.WebControls.Image).Visible = False
                        ' The red and green branches hide pnlLostSales, while the yellow branch
                        ' leaves it as the template set it.
                        CType(e.Item.FindControl("pnlLostSales"), Web.UI.WebControls.Panel).Visible = False
                    Else
                        If (AvailableSingle >= QuantityRequested And itemUnitOption = 1) Or (AvailableSet >= QuantityRequested And itemUnitOption = 2) Or (AvailableLeft >= QuantityRequested And itemUnitOption = 3) Or (AvailableRight >= QuantityRequested And itemUnitOption = 4) Then 'if enough qty is in stock
                            CType(e.Item.FindControl("imgDashRedLight"), Web.UI.WebControls.Image).Visible = False
                            CType(e.Item.FindControl("imgDashYellowLight"), Web.UI.WebControls.Image).Visible = False
                            CType(e.Item.FindControl("imgDashGreenLight"), Web.UI.WebControls.Image).Visible = True
                            CType(e.Item.FindControl("pnlLostSales"), Web.UI.WebControls.Panel).Visible = False
                        Else
                            CType(e.Item.FindControl("imgDashRedLight"), Web.UI.WebControls.Image).Visible = False
                            CType(e.Item.FindControl("imgDashYellowLight"), Web.UI.WebControls.Image).Visible = True
                            CType(e.Item.FindControl("imgDashGreenLight"), Web.UI.WebControls.Image).Visible = False
                        End If
                    End If
                    'Check to see if item extended amount is $0.  If so, make the background light orange
                    If ItemExtended <= 0 Then
                        e.Item.Cells(1).BackColor = System.Drawing.Color.FromArgb(217, 227, 231)
                        e.Item.Cells(2).BackColor = System.Drawing.Color.FromArgb(217, 227, 231)
                        e.Item.Cells(3).BackColor = System.Drawing.Color.FromArgb(217, 227, 231)
                        e.Item.Cells(4).BackColor = System.Drawing.Color.FromArgb(217, 227, 231)
                        e.Item.Cells(5).BackColor = System.Drawing.Color.FromArgb(217, 227, 231)
                        e.Item.Cells(6).BackColor = System.Drawing.Color.FromArgb(217, 227, 231)


                        'Add discounted products to a discount tally
                        cartDiscounts += ItemExtended
                    Else
                        ' Only rows with a positive extended amount reach cartTotal.
                        cartTotal += ItemExtended
                    End If
                    'Show properly formatted extended amount
                    If priceAdjustment < 0 And ItemExtended > 0 Then

                        ' Shows the struck original amount and, in red, the amount after the
                        ' adjustment. For example, 50 and -10 give a struck $50.00 above a red
                        ' $40.00. In this branch the Price label keeps its bound text and is not
                        ' reformatted.
                        CType(e.Item.FindControl("ExtendedAmount"), System.Web.UI.WebControls.Label).Text = "<span style='TEXT-DECORATION: line-through'>" & String.Format("{0:c}", ItemExtended) & "</span><br>" & "<font Color='Red'>" & String.Format("{0:c}", ItemExtended + priceAdjustment) & "</font>"

                    Else
                        ' When the line costs less than retail, the RetailExtendedAmount label
                        ' takes over the display and ExtendedAmount is hidden. Otherwise
                        ' ExtendedAmount is just reformatted.
                        If ItemExtended < ItemRetailExtended Then

                            CType(e.Item.FindControl("RetailExtendedAmount"), System.Web.UI.WebControls.Label).Text = String.Format("{0:c}", ItemExtended) + "<div style='COLOR: red; TEXT-DECORATION: line-through'>" + String.Format("{0:c}", ItemRetailExtended) + "</div>"
                            CType(e.Item.FindControl("RetailExtendedAmount"), System.Web.UI.WebControls.Label).Visible = True
                            CType(e.Item.FindControl("ExtendedAmount"), System.Web.UI.WebControls.Label).Visible = False
                        Else
                            CType(e.Item.FindControl("ExtendedAmount"), System.Web.UI.WebControls.Label).Text = String.Format("{0:c}", ItemExtended)
                        End If

                        'Show properly formatted item price
                        If ItemPrice < ItemRetailPrice Then
                            ' The unit price follows the same rule: below retail it shows through
                            ' RetailItemAmount with the struck retail price, and Price is hidden.
                            CType(e.Item.FindControl("RetailItemAmount"), System.Web.UI.WebControls.Label).Text = String.Format("{0:c}", ItemPrice) + "<div style='COLOR: red; TEXT-DECORATION: line-through'>" + String.Format("{0:c}", ItemRetailPrice) + "</div>"
                            CType(e.Item.FindControl("RetailItemAmount"), System.Web.UI.WebControls.Label).Visible = True
                            CType(e.Item.FindControl("Price"), System.Web.UI.WebControls.Label).Visible = False
                        Else
                            CType(e.Item.FindControl("Price"), System.Web.UI.WebControls.Label).Text = String.Format("{0:c}", ItemPrice)
                        End If
                    End If


                    'Show the dropdown list if this item can be sold by singles or pairs
                    If WebHelpers.SafeCastInteger((CType(e.Item.FindControl("SetQuantity"), Label)).Text) > 1 Then
                        ' The dropdown is shown only when SetQuantity is above 1. Its items are
                        ' rebuilt from whether the side-stock labels are blank.
                        CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Visible = True

                        ' Both side labels blank gives Set and Single, and both filled gives Set,
                        ' Left and Right. Exactly one filled falls to the Else branch and also
                        ' gives Set and Single.
                        If CType(e.Item.FindControl("lblATSL"), Label).Text = "" And CType(e.Item.FindControl("lblATSR"), Label).Text = "" Then
                            CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Items.Clear()

                            CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Items.Add(New System.Web.UI.WebControls.ListItem("Set", "2"))
                            CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Items.Add(New System.Web.UI.WebControls.ListItem("Single", "1"))

                        ElseIf CType(e.Item.FindControl("lblATSL"), Label).Text <> "" And CType(e.Item.FindControl("lblATSR"), Label).Text <> "" Then

                            CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Items.Clear()
                            CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Items.Add(New System.Web.UI.WebControls.ListItem("Set", "2"))
                            CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Items.Add(New System.Web.UI.WebControls.ListItem("Left", "3"))
                            CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Items.Add(New System.Web.UI.WebControls.ListItem("Right", "4"))

                        Else
                            CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Items.Clear()

                            CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Items.Add(New System.Web.UI.WebControls.ListItem("Set", "2"))
                            CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Items.Add(New System.Web.UI.WebControls.ListItem("Single", "1"))
                        End If


                    Else
                        ' A hidden dropdown keeps whatever items the template gave it.
                        CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList).Visible = False
                    End If
                    Dim unitList As System.Web.UI.WebControls.DropDownList = CType(e.Item.FindControl("UnitOption"), System.Web.UI.WebControls.DropDownList)
                    ' Selects the item whose value equals the stored unit option. With no match,
                    ' FindByValue returns Nothing, IndexOf gives -1, and the selection is cleared.
                    ' For example, a stored "1" on a Set/Left/Right list matches nothing.
                    ' UpdateShoppingCartDatabase later compares this selection against
                    ' UnitOptionHold to detect a unit change.
                    unitList.SelectedIndex = unitList.Items.IndexOf(unitList.Items.FindByValue(CType(e.Item.FindControl("UnitOptionHold"), System.Web.UI.WebControls.Label).Text))

                ' The header needs no changes.
                Case ListItemType.Header


                Case ListItemType.Footer
                    ' CurrencyNegativePattern 1 formats negatives as "-$n", so a cartDiscounts of
                    ' -5 prints "-$5.00". The total on the next line uses the current culture's
                    ' format instead.
                    Dim priceFormatInfo As New System.Globalization.NumberFormatInfo
                    priceFormatInfo.CurrencyNegativePattern = 1
                    priceFormatInfo.CurrencySymbol = "$"


                    ' The two stacked labels in cell 5 line up with the two stacked values written
                    ' into cell 6.
                    e.Item.Cells(5).Text = "<div class='CartListFooterText' style='padding-top:0px;padding-bottom:7px;'>" & _
                        "Discounts:</div><div class='CartListFooterText'>Item Total:</div>"
                    e.Item.Cells(5).HorizontalAlign = HorizontalAlign.Right
                    e.Item.Cells(5).CssClass = "CartListFooterText"

                    e.Item.Cells(6).Text = "<table width='100%' cellspacing='0' cellpadding='0'>" & _
                        "<tr><td align='right' class='CartListFooterText' style='padding-bottom:3px;border-bottom:solid 1px #FFFFFF;'>" _
                        & String.Format(priceFormatInfo, "{0:C}", cartDiscounts) & "</td></tr>" & _
                        "<tr><td class='CartListFooterText' style='padding-top:3px;' align='right'>" & String.Format("{0:c}", cartTotal) & "</td></tr></table>"

                    e.Item.Cells(6).CssClass = "CartListFooterText"

                    e.Item.Cells(6).HorizontalAlign = HorizontalAlign.Right
                    e.Item.Cells(6).BackColor = Drawing.ColorTranslator.FromHtml("#E6E6E6")

            End Select
        End Sub

        ''' <summary>
        ''' The order matters: edits are saved first, then prices are recalculated on the saved
        ''' lines, and the grid is rebound last so its totals reflect both.
        ''' </summary>
        Private Sub UpdateBtn_Click(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles UpdateBtn.Click

            Try
                UpdateShoppingCartDatabase()

                UpdateDealerPrices()

                PopulateShoppingCartList()

            Catch ex As Exception
                Throw ex

            End Try
        End Sub

        ''' <summary>
        ''' Saves the grid edits, then moves the cart to the billing and shipping step and leaves
        ''' the page, but only if the cart still has items. Dealer prices are not recalculated here.
        ''' </summary>
        Private Sub CheckoutBtn_Click(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles CheckoutBtn.Click

            Try
                UpdateShoppingCartDatabase()

                Dim ClsCart As New BusinessClasses.ShoppingCart
                'Update the cart checkout status 

                Dim CartID As Integer = CType(CheckoutCode.Text, Integer)

                ' The count is taken after saving, so a cart whose quantities were all set to zero
                ' in this same postback is caught as empty.
                If ClsCart.ReturnCartItemCount(CartID) <> 0 Then

                    ' The step is recorded on the cart before the redirect, so the checkout pages
                    ' see the cart at this step.
                    ClsCart.UpdateCartCheckoutStepID(CartID, BaseClasses.Common.CheckoutSteps.BillingShippingInfo)
                    ' Debug mode uses a relative path, and otherwise the redirect goes to a fixed
                    ' absolute secure address.
                    If WebHelpers.DebugMode Then
                        Response.Redirect("/SecureSSL/CheckoutBillingShipping.aspx")
                    Else
                        Response.Redirect("https://www.shop.example/SecureSSL/CheckoutBillingShipping.aspx")
                    End If
                Else

                    ' The visitor stays on the cart page with this message.
                    MyError.Text = "You can't proceed to the Check Out page with an empty cart."

                End If

            Catch ex As Exception
                Throw ex

            End Try
        End Sub

        ''' <summary>
        ''' Recalculates dealer prices for the cart. A failure in the pricing call does not stop the
        ''' page: it sets a message and tries to send a notification mail. Only errors outside that
        ''' inner block are rethrown.
        ''' </summary>
        Private Sub UpdateDealerPrices()
            Try

                Dim objCart As New BusinessClasses.ShoppingCart

                Dim CartID As Integer = CType(CheckoutCode.Text, Integer)
                ' The identity name is cast to an account number, so names that are not integers
                ' reach the pricing call as whatever SafeCastInteger returns.
                Dim AccountNumber As Integer = WebHelpers.SafeCastInteger(User.Identity.Name)
                Try
                    ' Any exception from this call is absorbed by the inner handler.
                    objCart.UpdateCartWithDealerPrices(CartID, AccountNumber, False)

                Catch ex As Exception

                    MyError.Text = "Could not return dealer pricing.  Please try again later or<br>" & _
                        "submit your order and we will contact you with the correct totals."
                    Try
                        ' A failure to send the mail is swallowed, so the on-page message is shown
                        ' either way.
                        WebHelpers.SendSMTPMail("orders@shop.example", "erp-admins@shop.example", "", "ERROR - Dealer Pricing Web Service Did Not Return Results.", "Error Calling Web Service For Dealer Pricing Information")
                    Catch

                    End Try

                End Try

            Catch ex As Exception
                Throw ex

            End Try
        End Sub

        ''' <summary>
        ''' Binds the grid for the id in CheckoutCode, or hides the details and sets a message when
        ''' the cart is empty. The empty case exits before binding, so MyList_ItemDataBound does not
        ''' run then.
        ''' </summary>
        Private Sub PopulateShoppingCartList()
            Try
                Dim objCart As New BusinessClasses.ShoppingCart

                Dim CartID As Integer = CType(CheckoutCode.Text, Integer)

                If objCart.ReturnCartItemCount(CartID) = 0 Then

                    DetailsPanel.Visible = False

                    Try
                        ' InStr returns 0 when "Number" is absent, so only a CartItemAdded value
                        ' containing that word gives the product-not-found text. A missing value
                        ' gives the empty-cart text.
                        If InStr(WebHelpers.SafeCastString(Request("CartItemAdded")), "Number") <> 0 Then
                            MyError.Text = "Product Number Not Found. Please Try Adding The Item Again."
                        Else
                            MyError.Text = "There are currently no items in your shopping cart."
                        End If
                    Catch ex As Exception
                        MyError.Text = "There are currently no items in your shopping cart."
                    End Try


                    ' Leaves before binding so the grid and its footer are not rendered for an
                    ' empty cart.
                    Exit Sub
                Else
                    ' Binding here raises MyList_ItemDataBound for every row and the footer.
                    MyList.DataSource = objCart.ReturnCartItems(CartID)
                    MyList.DataBind()

                    'Hide Invisible Checkboxes For Order Create

                    MyList.Columns(1).Visible = False
                    ' Column 1 is hidden and column 2 shown on every bind.
                    MyList.Columns(2).Visible = True
                End If

            Catch ex As Exception
                Throw ex

            End Try
        End Sub

        ''' <summary>
        ''' Writes each row's edited quantity and unit back to the cart. It compares them with the
        ''' values the row was bound with, and a quantity of zero or less deletes the line. It must
        ''' run before any rebind, since rebinding replaces the textboxes and dropdowns holding the
        ''' edits.
        ''' </summary>
        Private Sub UpdateShoppingCartDatabase()
            Try
                Dim objCart As New BusinessClasses.ShoppingCart

                Dim CartID As Integer = CType(CheckoutCode.Text, Integer)

                For I As Integer = 0 To MyList.Items.Count - 1
                    Dim TxtQuantity As TextBox
                    Dim DdlUnitOption As DropDownList
                    Dim unitOption As Integer
                    Dim unitOptionHold As Integer
                    Dim ItemQty As Integer


                    TxtQuantity = MyList.Items(I).FindControl("Quantity")

                    DdlUnitOption = MyList.Items(I).FindControl("UnitOption")

                    ' The stored unit serves as the fallback choice and as the baseline for
                    ' detecting a change.
                    unitOptionHold = WebHelpers.SafeCastInteger(CType(MyList.Items(I).FindControl("UnitOptionHold"), Label).Text)


                    'Get quantity
                    If IsNumeric(TxtQuantity.Text) = True Then
                        ' Non-numeric text becomes 0 and so deletes the line. For example, "abc"
                        ' on a line bound with quantity 2 differs from 2 and leads to
                        ' DeleteCartItem.
                        ItemQty = TxtQuantity.Text
                    Else
                        ItemQty = 0
                    End If

                    'Update the customer's unit choice, if possible
                    If Not (DdlUnitOption Is Nothing) Then
                        ' Rows without a dropdown keep their stored unit.
                        unitOption = WebHelpers.SafeCastInteger(DdlUnitOption.SelectedValue)
                    Else
                        unitOption = unitOptionHold
                    End If

                    ' A unit of 0 from a blank or unparsable selection is treated as 1.
                    If unitOption = 0 Then
                        unitOption = 1
                    End If

                    'Update the quantity
                    If ItemQty <> CInt(MyList.DataKeys(I)) Or _
                            unitOption <> unitOptionHold Then

                        ' The row's data key is compared against the quantity, so it must hold the
                        ' quantity the row was bound with. Lines with no change in quantity or
                        ' unit make no database call.
                        Dim lblCartItemID As Label
                        lblCartItemID = MyList.Items(I).FindControl("CartItemID")

                        If ItemQty <= 0 Then

                            ' Deleting takes the cart line id from the row's CartItemID label.
                            objCart.DeleteCartItem(CartID, CInt(lblCartItemID.Text))

                        Else

                            ' The quantity and unit are written together, so a unit change alone
                            ' also rewrites the quantity.
                            objCart.UpdateCartItemQTY(CartID,
                                CInt(lblCartItemID.Text),
                                ItemQty,
                                unitOption)

                        End If

                    End If
                Next

            Catch ex As Exception
                Throw ex

            End Try
        End Sub

        ''' <summary>
        ''' Handles only the "LostSale" command, and any other command does nothing. The cart id
        ''' comes from the cookie with True, not from CheckoutCode. The row's typed quantity is
        ''' recorded with "P" in admin mode or "I" otherwise, then the grid is rebound.
        ''' </summary>
        Private Sub MyList_ItemCommand(ByVal source As Object, ByVal e As _
                System.Web.UI.WebControls.DataGridCommandEventArgs) Handles MyList.ItemCommand
            Try
                Dim CartID As Integer = WebHelpers.ReturnCartIdFromCookie(True)

                Dim objCart As New BusinessClasses.ShoppingCart
                Dim itemPlacedID As String
                If WebHelpers.AdminMode Then
                    itemPlacedID = "P"
                Else
                    itemPlacedID = "I"
                End If

                If e.CommandName = "LostSale" Then
                    'Insert into CommentHistory for lost sale
                    Dim strITID As String = e.CommandArgument.ToString
                    ' The command argument supplies the item id, and the quantity is read from the
                    ' row's textbox as it was posted.
                    objCart.InsertCartItemLostSale(CartID, strITID, WebHelpers.SafeCastInteger(CType(e.Item.FindControl("Quantity"), TextBox).Text), itemPlacedID)
                    MyError.Text = "Thank you for helping us serve you better."
                    ' Rebinding refreshes the grid and totals without saving any other quantity
                    ' edits in the posted grid.
                    PopulateShoppingCartList()
                    Exit Sub
                End If

            Catch ex As Exception
                Throw ex

            End Try
        End Sub
        ''' <summary>
        ''' This field sums the zero or negative extended amounts seen in MyList_ItemDataBound. The
        ''' Footer case prints it with the "-$n" negative format.
        ''' </summary>
        Private cartDiscounts As Double
    End Class

End Namespace
