' Runs the billing-and-shipping step of checkout. On first load it reads the signed-in customer
' and the cart named by the cookie, refreshes the cart from the customer record, and fills the
' form from the cart. For approved dealers it also locks prefilled fields and offers a drop-ship
' choice. The cart id is kept in CheckoutCode and the dealer flag in DealerCheckout, so postback
' handlers can rebuild state without repeating the lookups. Country lists must be filled before
' FillCartDetails, because each state/province list is rebuilt from the chosen country and a
' stored value is selected only if it is present. On continue, the form is validated, written back
' with UpdateCartDetailsFromCheckout, and the browser moves on to the shipping options page.
Imports System.Web.UI.WebControls

Namespace SolleVel.WebPages
Partial Public Class CheckoutBillingShipping
    Inherits SolleVel.BaseClasses.WebPage

    ''' <summary>
    ''' First load builds the whole form; a postback only re-registers the client script. Both paths
    ''' then check the checkout step using the cart id held in CheckoutCode.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'Get The Cart ID From The Cookies.
            If Not Page.IsPostBack Then
                ' First Time Loading On Page, No Postbacs 
                WebHelpers.SSLForce()

                Dim cust As New ZenmeVo.SolleVel.BusinessClasses.Customers
                Dim sc As New ZenmeVo.SolleVel.BusinessClasses.ShoppingCart

                ' scDetails is read before UpdateCartDetailsFromCustomer runs below, so the
                ' ShipERPAddrID tests later in this block see the cart as it was stored before
                ' that refresh.
                Dim custDetails As ZenmeVo.SolleVel.BusinessClasses.Customers.CustomerDetails = cust.ReturnCustomerDetails(WebHelpers.ValueUserIdentity())
                Dim scDetails As ZenmeVo.SolleVel.BusinessClasses.ShoppingCart.CartDetails = sc.ReturnCartDetails(WebHelpers.ReturnCartIdFromCookie(True))

                Dim DealerLevel As Boolean = custDetails.ApprovedDealer
                ' The flag is kept as text in a control so a postback can rebuild the script
                ' through SafeCastBoolean without asking for the customer again.
                DealerCheckout.Text = DealerLevel.ToString

                ' An empty ERP id marks a customer without an ERP account. Further down it forces
                ' shipping to mirror billing, both here and in btnContinueCheckout_Click.
                Dim erpCustID As String = custDetails.ERPCustID

                ' Country Elements Internal Too Customer Options
                AddDealerCountries(DealerLevel)

                ' Prepopulate The Billing Information From What Was Entered During Shopping Cart
                If (DealerLevel = True) Then
                    ' Dealers get the PO panel and the drop-ship selector. The billing selector
                    ' stays hidden, so ddlBillFavAddr normally posts no choice.
                    pnlCustomPO.Visible = True
                    pnlShipFavAddr.Visible = True
                    pnlBillFavAddr.Visible = False

                    Try
                        ' This call also sets CheckoutCode, which FillCartDetails reads next. The
                        ' order of these two calls therefore matters.
                        UpdateCartDetailsFromCustomer(True) '  - Fill CartDetail With Customer Link Details (Overwrite All Values)
                        FillCartDetails() '  - Fill Shopping Cart Fields From Details Object
                        FillSelectableShipping(erpCustID, scDetails.BillERPAddrID, scDetails.ShipERPAddrID) '  - Fill Shipping Selection List

                        LockDealerFields()
                        ' A value of 1 is the drop-ship item that FillSelectableShipping adds.
                        ' Locking first and then unlocking leaves the billing fields locked and
                        ' reopens only the shipping fields.
                        If (scDetails.ShipERPAddrID = 1) Then UnLockDealerFields()

                    Catch ex As Exception
                        'Unable To Process Request
                        WebHelpers.SendSMTPMail("orders@store.example", "MAS500_SQL_ADMINS@erp.example", "", _
                        "ERROR - Dealer Address Information Not Returned", _
                        "Error Calling Web Service For Dealer Address Information")

                        ' Fallback path: the cart is refreshed without overwriting fields that
                        ' already hold values. This call also sets CheckoutCode before
                        ' FillCartDetails reads it.
                        UpdateCartDetailsFromCustomer(False) '  - Fill CartDetail With Customer Link Details (Ignore Non Empty Fields)
                        FillCartDetails() '  - Fill Shopping Cart Fields From Details Object

                        If (scDetails.ShipERPAddrID = 1) Then
                            UnLockDealerFields()
                        Else
                            LockDealerFields()
                        End If
                    End Try

                    WriteCopyAddressJava(True)

                Else 'Not A Dealer
                    pnlCustomPO.Visible = False
                    pnlShipFavAddr.Visible = False
                    pnlBillFavAddr.Visible = False

                    UpdateCartDetailsFromCustomer(False) '  - Fill CartDetail With Customer Link Details (Ignore Non Empty Fields)
                    FillCartDetails() '  - Fill Shopping Cart Fields From Details Object

                    WriteCopyAddressJava(False)

                    ' Customers without an ERP id get shipping copied from billing on the server.
                    ' Email is not copied here, although the client script copies it.
                    If (erpCustID.Length = 0) Then
                        txtShipFirstName.Text = txtBillFirstName.Text
                        txtShipLastName.Text = txtBillLastName.Text
                        txtShipAddr1.Text = txtBillAddr1.Text
                        txtShipAddr2.Text = txtBillAddr2.Text
                        txtShipCity.Text = txtBillCity.Text
                        ' Copying by index only gives the same state when both state lists were
                        ' built for the same country, so that their items sit in the same order.
                        cmbShipStateProvince.SelectedIndex = cmbBillStateProvince.SelectedIndex
                        ddlShipCountryID.SelectedIndex = ddlBillCountryID.SelectedIndex
                        txtShipPostalCode.Text = txtBillPostalCode.Text
                        txtShipPhone.Text = txtBillPhone.Text
                    End If
                End If
            Else
                ' Client script blocks are registered per request, so the function is registered
                ' again on every postback from the saved dealer flag.
                WriteCopyAddressJava(WebHelpers.SafeCastBoolean(DealerCheckout.Text))
            End If

            ' CInt needs CheckoutCode to hold a number by now. On first load it is set by
            ' UpdateCartDetailsFromCustomer.
            WebHelpers.VerifyCheckoutStep(CInt(CheckoutCode.Text), _
                            SolleVel.BaseClasses.Common.CheckoutSteps.BillingShippingInfo)

        Catch ex As Exception
            Throw
        End Try

        ' Attach Script Calls
        txtBillFirstName.Attributes.Add("onBlur", "PopulateShipping();")
        ' Every billing field in this group, including the first-name field above, calls
        ' PopulateShipping when it loses focus. That function only copies while chkShipToBilling
        ' is ticked.
        txtBillLastName.Attributes.Add("onBlur", "PopulateShipping();")
        txtBillAddr1.Attributes.Add("onBlur", "PopulateShipping();")
        txtBillAddr2.Attributes.Add("onBlur", "PopulateShipping();")
        txtBillCity.Attributes.Add("onBlur", "PopulateShipping();")
        cmbBillStateProvince.Attributes.Add("onBlur", "PopulateShipping();")
        txtBillPostalCode.Attributes.Add("onBlur", "PopulateShipping();")
        txtBillEmail.Attributes.Add("onBlur", "PopulateShipping();")
        txtBillPhone.Attributes.Add("onBlur", "PopulateShipping();")
    End Sub

    ''' <summary>
    ''' Builds PopulateShipping in JavaScript, using each control's ClientID so the element lookups
    ''' match the rendered ids inside any naming container.
    ''' </summary>
    Private Sub WriteCopyAddressJava(ByVal approvedDealer As Boolean)
        Dim javaString As String = ""
        javaString += "<script language=javascript> " & vbCrLf
        javaString += "function PopulateShipping() { " & vbCrLf
        ' The whole copy is gated on the checkbox, so unticking it lets billing edits leave the
        ' shipping fields alone.
        javaString += "if (document.getElementById('" & chkShipToBilling.ClientID & "').checked) " & vbCrLf
        javaString += "{" & vbCrLf

        javaString += "document.getElementById('" & txtShipFirstName.ClientID & "').value = document.getElementById('" & txtBillFirstName.ClientID & "').value; " & vbCrLf
        javaString += "document.getElementById('" & txtShipLastName.ClientID & "').value = document.getElementById('" & txtBillLastName.ClientID & "').value; " & vbCrLf
        javaString += "document.getElementById('" & txtShipAddr1.ClientID & "').value = document.getElementById('" & txtBillAddr1.ClientID & "').value; " & vbCrLf
        javaString += "document.getElementById('" & txtShipAddr2.ClientID & "').value = document.getElementById('" & txtBillAddr2.ClientID & "').value; " & vbCrLf
        javaString += "document.getElementById('" & txtShipCity.ClientID & "').value = document.getElementById('" & txtBillCity.ClientID & "').value; " & vbCrLf
        ' The script sets the ship country and then the ship state, but it never rebuilds the ship
        ' state list. The state value only takes effect when that list already holds the same
        ' option.
        javaString += "document.getElementById('" & ddlShipCountryID.ClientID & "').value = document.getElementById('" & ddlBillCountryID.ClientID & "').value; " & vbCrLf
        javaString += "document.getElementById('" & cmbShipStateProvince.ClientID & "').value = document.getElementById('" & cmbBillStateProvince.ClientID & "').value; " & vbCrLf
        javaString += "document.getElementById('" & txtShipPostalCode.ClientID & "').value = document.getElementById('" & txtBillPostalCode.ClientID & "').value; " & vbCrLf
        javaString += "document.getElementById('" & txtShipEmail.ClientID & "').value = document.getElementById('" & txtBillEmail.ClientID & "').value; " & vbCrLf
        javaString += "document.getElementById('" & txtShipPhone.ClientID & "').value = document.getElementById('" & txtBillPhone.ClientID & "').value; " & vbCrLf

        javaString += "} " & vbCrLf
        javaString += "} " & vbCrLf
        javaString += "</script>" & vbCrLf

        ' Registering twice under the same type and key in one request keeps only the first block.
        ClientScript.RegisterClientScriptBlock(Me.GetType, "PopulateShipping", javaString)
    End Sub

    ''' <summary>
    ''' Disables only the fields that already hold data, so a dealer can still fill in any that came
    ''' back empty. Combos count as filled when the selection is not the "0" placeholder, which
    ''' means the "69" Not Applicable entry locks too.
    ''' </summary>
    Private Sub LockDealerFields()
        If (txtBillFirstName.Text.Trim.Length > 0) Then
            txtBillFirstName.ReadOnly = True
            txtBillFirstName.Enabled = False
        End If
        If (txtBillLastName.Text.Trim.Length > 0) Then
            txtBillLastName.ReadOnly = True
            txtBillLastName.Enabled = False
        End If
        If (txtBillAddr1.Text.Trim.Length > 0) Then
            txtBillAddr1.ReadOnly = True
            txtBillAddr1.Enabled = False
        End If
        If (txtBillAddr2.Text.Trim.Length > 0) Then
            txtBillAddr2.ReadOnly = True
            txtBillAddr2.Enabled = False
        End If
        If (txtBillCity.Text.Trim.Length > 0) Then
            txtBillCity.ReadOnly = True
            txtBillCity.Enabled = False
        End If
        ' This needs ddlBillCountryID to have a selection. The CInt on the postal-code test below
        ' also needs that selected value to be numeric.
        If (ddlBillCountryID.SelectedValue <> "0") Then
            ddlBillCountryID.Enabled = False
        End If
        If (cmbBillStateProvince.SelectedValue <> "0") Then
            cmbBillStateProvince.Enabled = False
        End If
        ' Postal code also locks for countries with id above 2 (neither USA nor Canada), even when
        ' empty. For example, country 3 with no postal code locks the field.
        If (txtBillPostalCode.Text.Trim.Length > 0) Or (CInt(ddlBillCountryID.SelectedValue) > 2) Then
            txtBillPostalCode.ReadOnly = True
            txtBillPostalCode.Enabled = False
        End If
        If (txtBillPhone.Text.Trim.Length > 0) Then
            txtBillPhone.ReadOnly = True
            txtBillPhone.Enabled = False
        End If

        If (txtShipFirstName.Text.Trim.Length > 0) Then
            txtShipFirstName.ReadOnly = True
            txtShipFirstName.Enabled = False
        End If
        If (txtShipLastName.Text.Trim.Length > 0) Then
            txtShipLastName.ReadOnly = True
            txtShipLastName.Enabled = False
        End If
        If (txtShipAddr1.Text.Trim.Length > 0) Then
            txtShipAddr1.ReadOnly = True
            txtShipAddr1.Enabled = False
        End If
        If (txtShipAddr2.Text.Trim.Length > 0) Then
            txtShipAddr2.ReadOnly = True
            txtShipAddr2.Enabled = False
        End If
        If (txtShipCity.Text.Trim.Length > 0) Then
            txtShipCity.ReadOnly = True
            txtShipCity.Enabled = False
        End If
        If (cmbShipStateProvince.SelectedValue <> "0") Then
            cmbShipStateProvince.Enabled = False
        End If
        If (ddlShipCountryID.SelectedValue <> "0") Then
            ddlShipCountryID.Enabled = False
        End If
        If (txtShipPostalCode.Text.Trim.Length > 0) Or (CInt(ddlShipCountryID.SelectedValue) > 2) Then
            txtShipPostalCode.ReadOnly = True
            txtShipPostalCode.Enabled = False
        End If
        If (txtShipPhone.Text.Trim.Length > 0) Then
            txtShipPhone.ReadOnly = True
            txtShipPhone.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reopens only the shipping side for a drop-ship address. Billing fields locked by
    ''' LockDealerFields stay locked.
    ''' </summary>
    Private Sub UnLockDealerFields()
        txtShipFirstName.ReadOnly = False
        txtShipFirstName.Enabled = True
        txtShipLastName.ReadOnly = False
        txtShipLastName.Enabled = True
        txtShipAddr1.ReadOnly = False
        txtShipAddr1.Enabled = True
        txtShipAddr2.ReadOnly = False
        txtShipAddr2.Enabled = True
        txtShipCity.ReadOnly = False
        txtShipCity.Enabled = True
        cmbShipStateProvince.Enabled = True
        ddlShipCountryID.Enabled = True
        txtShipPostalCode.ReadOnly = False
        txtShipPostalCode.Enabled = True
        txtShipPhone.ReadOnly = False
        txtShipPhone.Enabled = True
    End Sub

    ''' <summary>
    ''' Validates the posted form in three levels, each writing MyError.Text. Later failures
    ''' overwrite earlier messages, so only the last failing check's message shows, and the cart is
    ''' saved and the page redirects only when no check fired.
    ''' </summary>
    Private Sub btnContinueCheckout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinueCheckout.Click
        Dim scDetails As ZenmeVo.SolleVel.BusinessClasses.ShoppingCart.CartDetails
        Dim erpCustID As String
        Try
            Dim cust As New ZenmeVo.SolleVel.BusinessClasses.Customers
            Dim sc As New ZenmeVo.SolleVel.BusinessClasses.ShoppingCart
            Dim custDetails As ZenmeVo.SolleVel.BusinessClasses.Customers.CustomerDetails = cust.ReturnCustomerDetails(WebHelpers.ValueUserIdentity())


            ' The cart id is read from the cookie again, not taken from the value carried over,
            ' before any saving is done.
            CheckoutCode.Text = WebHelpers.ReturnCartIdFromCookie(True).ToString()
            scDetails = sc.ReturnCartDetails(CInt(CheckoutCode.Text))
            erpCustID = custDetails.ERPCustID

        Catch ex As Exception
            Throw ex
        End Try


        ' Verify Addresses Match If ShipToBilling Is Checked

        ' Level One Verification - Required Fields
        If (txtBillFirstName.Text = "") Or _
            (txtBillLastName.Text = "") Or _
            (txtBillAddr1.Text = "") Or _
            (txtBillCity.Text = "") Or _
            (ddlBillCountryID.SelectedValue = "0") Or _
            ((ddlBillCountryID.SelectedValue = "1") Or (ddlBillCountryID.SelectedValue = "2")) And _
                (cmbBillStateProvince.SelectedValue = "69") Or _
            cmbBillStateProvince.SelectedValue = "0" Or _
            ((ddlBillCountryID.SelectedValue = "1") Or (ddlBillCountryID.SelectedValue = "2")) And _
                (txtBillPostalCode.Text.Length = 0) Or _
            (txtBillEmail.Text = "") Or _
            (txtBillPhone.Text = "") Or _
            (txtShipFirstName.Text = "") Or _
            (txtShipLastName.Text = "") Or _
            (txtShipAddr1.Text = "") Or _
            (txtShipCity.Text = "") Or _
            (ddlShipCountryID.SelectedValue = "0") Or _
            ((ddlShipCountryID.SelectedValue = "1") Or (ddlShipCountryID.SelectedValue = "2")) And _
                (cmbShipStateProvince.SelectedValue = "69") Or _
            cmbShipStateProvince.SelectedValue = "0" Or _
            ((ddlShipCountryID.SelectedValue = "1") Or (ddlShipCountryID.SelectedValue = "2")) And _
                (txtShipPostalCode.Text.Length = 0) Or _
            (txtShipEmail.Text = "") Or _
            (txtShipPhone.Text = "") Then

            ' In the condition above, And binds tighter than Or, and VB's Or evaluates every term.
            ' Country "1" with state "69" fails, country "3" with state "69" passes, and state "0"
            ' fails for any country. Postal code is required only for countries 1 and 2.
            MyError.Text = "All items with bold text need to be entered."
        End If

        ' Level Two Verifications From User
        If (chkShipToBilling.Checked = True) Then
            'Verify Exact Match Of Billing And Shipping
            If (ddlBillFavAddr.SelectedValue <> ddlShipFavAddr.SelectedValue) Or _
                (txtBillFirstName.Text <> txtShipFirstName.Text) Or _
                (txtBillLastName.Text <> txtShipLastName.Text) Or _
                (txtBillAddr1.Text <> txtShipAddr1.Text) Or _
                (txtBillAddr2.Text <> txtShipAddr2.Text) Or _
                (txtBillCity.Text <> txtShipCity.Text) Or _
                (cmbBillStateProvince.SelectedValue <> cmbShipStateProvince.SelectedValue) Or _
                (txtBillPostalCode.Text <> txtShipPostalCode.Text) Or _
                (txtBillEmail.Text <> txtShipEmail.Text) Or _
                (txtBillPhone.Text <> txtShipPhone.Text) Then
                ' This comparison also covers the favourite-address selections and email, so two
                ' different ERP address choices fail it even when the text fields agree.
                MyError.Text = "You have 'Ship Items To My Billing Address' checked,<br>" & _
                               "but the billing and shipping information do not match.<br><br>"
            End If
        End If

        ' If No ERPCustID (Not a Dealer) Then
        If (erpCustID.Length = 0) Then
            ' Country and email are not compared in this check, but state, postal code and phone
            ' are.
            If (txtBillFirstName.Text <> txtShipFirstName.Text) Or _
                (txtBillLastName.Text <> txtShipLastName.Text) Or _
                (txtBillAddr1.Text <> txtShipAddr1.Text) Or _
                (txtBillAddr2.Text <> txtShipAddr2.Text) Or _
                (txtBillCity.Text <> txtShipCity.Text) Or _
                (cmbBillStateProvince.SelectedValue <> cmbShipStateProvince.SelectedValue) Or _
                (txtBillPostalCode.Text <> txtShipPostalCode.Text) Or _
                (txtBillPhone.Text <> txtShipPhone.Text) Then
                MyError.Text = "Billing And Shipping Information MUST Match For ALL New Online Accounts.<br><br>"
            End If
        End If

        ' Level Three Verifications
        'Verify That SHIPPING Address Is A State / Country We Do NOT Ship To Via Website
        If (WebHelpers.SafeCastInteger(ddlShipCountryID.SelectedValue) > 5) Then
            ' This reads the shipping country posted now, before UpdateCartDetailsFromCheckout
            ' saves it. Ids 1 and 2 are USA and Canada in the fixed list.
            MyError.Text = "International shipping cannot be processed from the website.<br>" & _
                           "Please call the Sales Department to place an " & _
                           "international order."
        End If

        ' This relies on MyError starting empty on this request. Any message left from the checks
        ' above blocks both the save and the redirect.
        If (MyError.Text = "") Then
            UpdateCartDetailsFromCheckout() '  - Fill CartDetail

            ' Redirect(url) ends the current response, so nothing after this line runs on success.
            Response.Redirect("CheckoutShippingOptions.aspx")
        End If
    End Sub

    ''' <summary>
    ''' Delegates the refresh to the business class. overwriteCartData decides whether stored cart
    ''' values are replaced or only empty ones are filled, as the callers' notes describe.
    ''' </summary>
    Private Sub UpdateCartDetailsFromCustomer(ByVal overwriteCartData As Boolean)
        Try
            Dim sc As New ZenmeVo.SolleVel.BusinessClasses.ShoppingCart
            Dim cartID As Integer = WebHelpers.ReturnCartIdFromCookie(True)
            Dim userID As Integer = WebHelpers.ValueUserIdentity()

            sc.UpdateCartDetailsFromCustomer(cartID, userID, overwriteCartData)

            ' Publishes the cart id for FillCartDetails and VerifyCheckoutStep, which both read
            ' CheckoutCode and not the cookie.
            CheckoutCode.Text = cartID.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as UpdateCartDetailsFromCustomer, but the cart is refreshed from the chosen ERP
    ''' billing and shipping address ids.
    ''' </summary>
    Private Sub UpdateCartDetailsFromERP(ByVal erpCustID As String, ByVal email As String, ByVal poNumber As String, ByVal billERPAddrID As Integer, ByVal shipERPAddrID As Integer)
        Try
            Dim sc As New ZenmeVo.SolleVel.BusinessClasses.ShoppingCart
            Dim cartID As Integer = WebHelpers.ReturnCartIdFromCookie(True)
            Dim userID As Integer = WebHelpers.ValueUserIdentity()

            sc.UpdateCartDetailsFromERP(cartID, erpCustID, userID, email, poNumber, billERPAddrID, shipERPAddrID)

            CheckoutCode.Text = cartID.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the stored cart into the form. For each address it sets the country, rebuilds that
    ''' country's state list, and then selects the state. Assigning SelectedValue throws when the
    ''' value is missing from the list; the empty catches swallow that and keep the first item of
    ''' the rebuilt list.
    ''' </summary>
    Private Sub FillCartDetails()
        Try
            Dim sc As New SolleVel.BusinessClasses.ShoppingCart
            Dim cartID As Integer = CInt(CheckoutCode.Text)
            Dim scDetails As SolleVel.BusinessClasses.ShoppingCart.CartDetails = sc.ReturnCartDetails(cartID)

            txtBillFirstName.Text = scDetails.BillFirstName
            txtBillLastName.Text = scDetails.BillLastName
            txtBillAddr1.Text = scDetails.BillAddressLine1
            txtBillAddr2.Text = scDetails.BillAddressLine2
            txtBillCity.Text = scDetails.BillCity
            Try
                ' This only succeeds when AddDealerCountries has already filled the country list
                ' with this id.
                ddlBillCountryID.SelectedValue = scDetails.BillCountryID.ToString()
            Catch ex As Exception
            End Try
            FillBillStateProv(scDetails.BillCountryID)
            Try
                ' Runs after FillBillStateProv, so the stored state is matched against the list
                ' for the billing country just set.
                cmbBillStateProvince.SelectedValue = scDetails.BillStateProvinceID
            Catch ex As Exception
            End Try
            txtBillPostalCode.Text = scDetails.BillPostalCode
            txtBillEmail.Text = scDetails.BillEmail
            txtBillPhone.Text = scDetails.BillPhone

            txtShipFirstName.Text = scDetails.ShipFirstName
            txtShipLastName.Text = scDetails.ShipLastName
            txtShipAddr1.Text = scDetails.ShipAddressLine1
            txtShipAddr2.Text = scDetails.ShipAddressLine2
            txtShipCity.Text = scDetails.ShipCity
            Try
                'Since Country Is Not Required On The Shipping Address, Set To Billing & Run The Appropriate Fill Method.
                If (scDetails.ShipCountryID = 0) Then
                    ddlShipCountryID.SelectedValue = scDetails.BillCountryID.ToString()
                    FillShipStateProv(scDetails.BillCountryID)
                Else
                    ddlShipCountryID.SelectedValue = scDetails.ShipCountryID.ToString()
                    FillShipStateProv(scDetails.ShipCountryID)
                End If
            Catch ex As Exception
            End Try
            Try
                ' The ship state is run through SafeCastInteger and back to text before matching,
                ' whereas the billing state is assigned as stored.
                cmbShipStateProvince.SelectedValue = WebHelpers.SafeCastInteger(scDetails.ShipStateProvinceID).ToString()
            Catch ex As Exception
            End Try
            txtShipPostalCode.Text = scDetails.ShipPostalCode
            txtShipEmail.Text = scDetails.ShipEmail
            txtShipPhone.Text = scDetails.ShipPhone

            ' These controls carry cart-only values across the page. UpdateCartDetailsFromCheckout
            ' does not read them; it rereads the stored cart instead.
            MASCreditLimitUsed.Text = scDetails.MASCreditLimitUsed.ToString
            MASPmtTermsKey.Text = scDetails.MASPmtTermsKey.ToString
            MASShipMethKey.Text = scDetails.MASShipMethKey.ToString
            TaxExempt.Text = scDetails.TaxExempt.ToString

            txtPONumber.Text = scDetails.PONumber
            FreeUpgradeShipping.Text = scDetails.FreeUpgradeShipping.ToString

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The parameters are not read. Two fixed items are inserted at the top of the ship selector,
    ''' and since this runs only on a dealer's first load they are not inserted twice.
    ''' </summary>
    Private Sub FillSelectableShipping(ByVal erpCustID As String, ByVal billERPAddrID As Integer, ByVal shipERPAddrID As Integer)
        Dim webCustID As Integer = WebHelpers.ValueUserIdentity()

        Try

            ' Only Provides Drop Ship To Customers
            ddlShipFavAddr.Items.Insert(0, New ListItem("--Optional Shipping Addresses--", ""))
            ' Value "1" is the drop-ship marker that Page_Load,
            ' ddlShipFavAddr_SelectedIndexChanged and btnContinueCheckout_Click compare against.
            ' The blank first item posts as "" and is passed through SafeCastInteger when saved.
            ddlShipFavAddr.Items.Insert(1, New ListItem("Enter Drop Ship Address ($" & WebHelpers.DropShipCharge & ")", "1"))

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh CartDetails from the posted form and saves it. Fields the form does not own
    ''' are copied from the stored cart, so the save does not blank them.
    ''' </summary>
    Private Sub UpdateCartDetailsFromCheckout()
        Try
            Dim sc As New SolleVel.BusinessClasses.ShoppingCart
            Dim cartID As Integer = CInt(CheckoutCode.Text)
            Dim scDetails As New SolleVel.BusinessClasses.ShoppingCart.CartDetails
            scDetails.CustomerID = WebHelpers.ValueUserIdentity()
            Try
                ' Any failure while reading the billing favourite saves 0 as the billing ERP
                ' address id.
                scDetails.BillERPAddrID = WebHelpers.SafeCastInteger(ddlBillFavAddr.SelectedValue)
            Catch ex As Exception
                scDetails.BillERPAddrID = 0
            End Try
            scDetails.BillFirstName = txtBillFirstName.Text
            scDetails.BillLastName = txtBillLastName.Text
            scDetails.BillAddressLine1 = txtBillAddr1.Text
            scDetails.BillAddressLine2 = txtBillAddr2.Text
            scDetails.BillCity = txtBillCity.Text
            scDetails.BillCountryID = WebHelpers.SafeCastInteger(ddlBillCountryID.SelectedValue)
            scDetails.BillStateProvinceID = cmbBillStateProvince.SelectedValue
            scDetails.BillPostalCode = txtBillPostalCode.Text
            scDetails.BillEmail = txtBillEmail.Text
            scDetails.BillPhone = txtBillPhone.Text

            Try
                scDetails.ShipERPAddrID = WebHelpers.SafeCastInteger(ddlShipFavAddr.SelectedValue)
            Catch ex As Exception
                scDetails.ShipERPAddrID = 0
            End Try
            scDetails.ShipFirstName = txtShipFirstName.Text
            scDetails.ShipLastName = txtShipLastName.Text
            scDetails.ShipAddressLine1 = txtShipAddr1.Text
            scDetails.ShipAddressLine2 = txtShipAddr2.Text
            scDetails.ShipCity = txtShipCity.Text
            scDetails.ShipCountryID = WebHelpers.SafeCastInteger(ddlShipCountryID.SelectedValue)
            scDetails.ShipStateProvinceID = WebHelpers.SafeCastInteger(cmbShipStateProvince.SelectedValue).ToString()
            scDetails.ShipPostalCode = txtShipPostalCode.Text
            scDetails.ShipEmail = txtShipEmail.Text
            scDetails.ShipPhone = txtShipPhone.Text

            ' Credit, terms, ship method, tax-exempt and free-upgrade values come from storage.
            ' The PO number comes from the form.
            Dim storedDetails As SolleVel.BusinessClasses.ShoppingCart.CartDetails = sc.ReturnCartDetails(cartID)
            scDetails.MASCreditLimitUsed = storedDetails.MASCreditLimitUsed
            scDetails.MASPmtTermsKey = storedDetails.MASPmtTermsKey
            scDetails.MASShipMethKey = storedDetails.MASShipMethKey
            scDetails.TaxExempt = storedDetails.TaxExempt

            scDetails.PONumber = txtPONumber.Text
            scDetails.FreeUpgradeShipping = storedDetails.FreeUpgradeShipping

            sc.UpdateCartDetailsFromCheckout(cartID, scDetails)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' Combos Used To Fill State / Province Lists
    Private Sub ddlBillCountryID_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlBillCountryID.SelectedIndexChanged
        ' A billing country change rebuilds both state lists and copies the country to shipping,
        ' so the two sides start out matching. Any ship state the user had chosen is cleared.
        FillBillStateProv(CInt(ddlBillCountryID.SelectedValue))
        FillShipStateProv(CInt(ddlBillCountryID.SelectedValue))

        ' The ship list holds the same country values as the billing list, since both are filled
        ' together in AddDealerCountries, so this assignment finds its item.
        ddlShipCountryID.SelectedValue = ddlBillCountryID.SelectedValue
    End Sub

    Private Sub ddlShipCountryID_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlShipCountryID.SelectedIndexChanged
        ' Rebuilding clears the ship state, which falls back to the list's first entry ("0" or
        ' "69").
        FillShipStateProv(CInt(ddlShipCountryID.SelectedValue))
    End Sub

    ' Functions Used To Fill Combo And Select Commonly Used Fields (Countries / States)
    Private Sub AddDealerCountries(ByVal approvedDealer As Boolean)
        ' Runs only on first load; the items then persist across postbacks through view state.
        Try
            If (approvedDealer = True) Or (WebHelpers.AdminMode = True) Then
                'Approved Dealers Can Ship Worldwide
                Dim dl As New SolleVel.BusinessClasses.DropdownLists
                ' The reader is turned into a DataSet because a data reader can be read only once,
                ' and the same rows are bound to two lists here.
                Dim countryList As DataSet = dl.ConvertDataReaderToDataSet(dl.ReturnCountryList())
                ddlBillCountryID.DataTextField = "CountryName"
                ddlBillCountryID.DataValueField = "CountryID"
                ddlBillCountryID.DataSource = countryList
                ddlBillCountryID.DataBind()

                ddlShipCountryID.DataTextField = "CountryName"
                ddlShipCountryID.DataValueField = "CountryID"
                ddlShipCountryID.DataSource = countryList
                ddlShipCountryID.DataBind()
            Else
                'Non Dealer Customer Can Ship To @ Least USA ; Possibly Canada
                ddlShipCountryID.Items.Add(New ListItem("---Select Country---", "0"))
                ' Non-dealers outside admin mode get only these three fixed entries. Ids 1 and 2
                ' match the branches of FillBillStateProv and FillShipStateProv.
                ddlShipCountryID.Items.Add(New ListItem("USA", "1"))
                ddlShipCountryID.Items.Add(New ListItem("Canada", "2"))

                'Non Dealer Customer Can Ship To @ Least USA ; Possibly Canada
                ddlBillCountryID.Items.Add(New ListItem("---Select Country---", "0"))
                ddlBillCountryID.Items.Add(New ListItem("USA", "1"))
                ddlBillCountryID.Items.Add(New ListItem("Canada", "2"))
            End If
        Catch ex As Exception
            'Something Went Wrong
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the billing state list for a country. Ids 1 and 2 get a real list with a "0"
    ''' placeholder and a required postal code; any other id gets the single "69" entry and an
    ''' optional postal code.
    ''' </summary>
    Private Sub FillBillStateProv(ByVal countryID As Integer)
        cmbBillStateProvince.Items.Clear()
        If (countryID = 1) Then
            cmbBillStateProvince.Items.Add(New ListItem("---Select State---", "0"))
            cmbBillStateProvince.Items.Add(New ListItem("Alabama", "1"))
            cmbBillStateProvince.Items.Add(New ListItem("Alaska", "2"))
            cmbBillStateProvince.Items.Add(New ListItem("Arizona", "3"))
            cmbBillStateProvince.Items.Add(New ListItem("Arkansas", "4"))
            cmbBillStateProvince.Items.Add(New ListItem("California", "5"))
            cmbBillStateProvince.Items.Add(New ListItem("Colorado", "6"))
            cmbBillStateProvince.Items.Add(New ListItem("Connecticut", "7"))
            cmbBillStateProvince.Items.Add(New ListItem("Delaware", "8"))
            ' Item values are fixed ids and do not follow list order (DC is 51, Guam 65), so code
            ' must match on value, never on position.
            cmbBillStateProvince.Items.Add(New ListItem("District of Columbia", "51"))
            cmbBillStateProvince.Items.Add(New ListItem("Florida", "9"))
            cmbBillStateProvince.Items.Add(New ListItem("Georgia", "10"))
            cmbBillStateProvince.Items.Add(New ListItem("Guam", "65"))
            cmbBillStateProvince.Items.Add(New ListItem("Hawaii", "11"))
            cmbBillStateProvince.Items.Add(New ListItem("Idaho", "12"))
            cmbBillStateProvince.Items.Add(New ListItem("Illinois", "13"))
            cmbBillStateProvince.Items.Add(New ListItem("Indiana", "14"))
            cmbBillStateProvince.Items.Add(New ListItem("Iowa", "15"))
            cmbBillStateProvince.Items.Add(New ListItem("Kansas", "16"))
            cmbBillStateProvince.Items.Add(New ListItem("Kentucky", "17"))
            cmbBillStateProvince.Items.Add(New ListItem("Louisiana", "18"))
            cmbBillStateProvince.Items.Add(New ListItem("Maine", "19"))
            cmbBillStateProvince.Items.Add(New ListItem("Maryland", "20"))
            cmbBillStateProvince.Items.Add(New ListItem("Massachusetts", "21"))
            cmbBillStateProvince.Items.Add(New ListItem("Michigan", "22"))
            cmbBillStateProvince.Items.Add(New ListItem("Minnesota", "23"))
            cmbBillStateProvince.Items.Add(New ListItem("Mississippi", "24"))
            cmbBillStateProvince.Items.Add(New ListItem("Missouri", "25"))
            cmbBillStateProvince.Items.Add(New ListItem("Montana", "26"))
            cmbBillStateProvince.Items.Add(New ListItem("Nebraska", "27"))
            cmbBillStateProvince.Items.Add(New ListItem("Nevada", "28"))
            cmbBillStateProvince.Items.Add(New ListItem("New Hampshire", "29"))
            cmbBillStateProvince.Items.Add(New ListItem("New Jersey", "30"))
            cmbBillStateProvince.Items.Add(New ListItem("New Mexico", "31"))
            cmbBillStateProvince.Items.Add(New ListItem("New York", "32"))
            cmbBillStateProvince.Items.Add(New ListItem("North Carolina", "33"))
            cmbBillStateProvince.Items.Add(New ListItem("North Dakota", "34"))
            cmbBillStateProvince.Items.Add(New ListItem("Ohio", "35"))
            cmbBillStateProvince.Items.Add(New ListItem("Oklahoma", "36"))
            cmbBillStateProvince.Items.Add(New ListItem("Oregon", "37"))
            cmbBillStateProvince.Items.Add(New ListItem("Pennsylvania", "38"))
            cmbBillStateProvince.Items.Add(New ListItem("Puerto Rico", "66"))
            cmbBillStateProvince.Items.Add(New ListItem("Rhode Island", "39"))
            cmbBillStateProvince.Items.Add(New ListItem("South Carolina", "40"))
            cmbBillStateProvince.Items.Add(New ListItem("South Dakota", "41"))
            cmbBillStateProvince.Items.Add(New ListItem("Tennessee", "42"))
            cmbBillStateProvince.Items.Add(New ListItem("Texas", "43"))
            cmbBillStateProvince.Items.Add(New ListItem("Utah", "44"))
            cmbBillStateProvince.Items.Add(New ListItem("Vermont", "45"))
            cmbBillStateProvince.Items.Add(New ListItem("Virgin Islands", "67"))
            cmbBillStateProvince.Items.Add(New ListItem("Virginia", "46"))
            cmbBillStateProvince.Items.Add(New ListItem("Washington", "47"))
            cmbBillStateProvince.Items.Add(New ListItem("West Virginia", "48"))
            cmbBillStateProvince.Items.Add(New ListItem("Wisconsin", "49"))
            cmbBillStateProvince.Items.Add(New ListItem("Wyoming", "50"))

            ' Turning the validator on and off together with the tinted background keeps the
            ' visual "required" cue in step with the actual postal-code rule.
            rfvBillPostalCode.EnableClientScript = True
            rfvBillPostalCode.Visible = True
            txtBillPostalCode.BackColor = Drawing.ColorTranslator.FromHtml("#DEF4FC")
        ElseIf (countryID = 2) Then
            cmbBillStateProvince.Items.Add(New ListItem("---Select Province---", "0"))
            cmbBillStateProvince.Items.Add(New ListItem("Alberta", "52"))
            cmbBillStateProvince.Items.Add(New ListItem("British Columbia", "53"))
            cmbBillStateProvince.Items.Add(New ListItem("Manitoba", "54"))
            cmbBillStateProvince.Items.Add(New ListItem("New Brunswick", "55"))
            cmbBillStateProvince.Items.Add(New ListItem("Newfoundland", "56"))
            cmbBillStateProvince.Items.Add(New ListItem("Northwest Territories", "57"))
            cmbBillStateProvince.Items.Add(New ListItem("Nova Scotia", "58"))
            cmbBillStateProvince.Items.Add(New ListItem("Nunavut", "59"))
            cmbBillStateProvince.Items.Add(New ListItem("Ontario", "60"))
            cmbBillStateProvince.Items.Add(New ListItem("Prince Edward Island", "61"))
            cmbBillStateProvince.Items.Add(New ListItem("Québec", "62"))
            cmbBillStateProvince.Items.Add(New ListItem("Saskatchewan", "63"))
            cmbBillStateProvince.Items.Add(New ListItem("Yukon", "64"))

            rfvBillPostalCode.EnableClientScript = True
            rfvBillPostalCode.Visible = True
            txtBillPostalCode.BackColor = Drawing.ColorTranslator.FromHtml("#DEF4FC")
        Else
            ' "69" is the value the required-field check allows only outside countries 1 and 2,
            ' and LockDealerFields treats it as filled.
            cmbBillStateProvince.Items.Add(New ListItem("---Not Applicable---", "69"))
            rfvBillPostalCode.EnableClientScript = False
            rfvBillPostalCode.Visible = False
            txtBillPostalCode.BackColor = Drawing.ColorTranslator.FromHtml("#FFFFFF")
        End If
    End Sub

    ''' <summary>
    ''' Mirrors FillBillStateProv for the shipping side, with the same ids, placeholder values and
    ''' postal-code rule.
    ''' </summary>
    Private Sub FillShipStateProv(ByVal countryID As Integer)
        cmbShipStateProvince.Items.Clear()
        If (countryID = 1) Then
            cmbShipStateProvince.Items.Add(New ListItem("---Select State---", "0"))
            cmbShipStateProvince.Items.Add(New ListItem("Alabama", "1"))
            cmbShipStateProvince.Items.Add(New ListItem("Alaska", "2"))
            cmbShipStateProvince.Items.Add(New ListItem("Arizona", "3"))
            cmbShipStateProvince.Items.Add(New ListItem("Arkansas", "4"))
            cmbShipStateProvince.Items.Add(New ListItem("California", "5"))
            cmbShipStateProvince.Items.Add(New ListItem("Colorado", "6"))
            cmbShipStateProvince.Items.Add(New ListItem("Connecticut", "7"))
            cmbShipStateProvince.Items.Add(New ListItem("Delaware", "8"))
            cmbShipStateProvince.Items.Add(New ListItem("District of Columbia", "51"))
            cmbShipStateProvince.Items.Add(New ListItem("Florida", "9"))
            cmbShipStateProvince.Items.Add(New ListItem("Georgia", "10"))
            cmbShipStateProvince.Items.Add(New ListItem("Guam", "65"))
            cmbShipStateProvince.Items.Add(New ListItem("Hawaii", "11"))
            cmbShipStateProvince.Items.Add(New ListItem("Idaho", "12"))
            cmbShipStateProvince.Items.Add(New ListItem("Illinois", "13"))
            cmbShipStateProvince.Items.Add(New ListItem("Indiana", "14"))
            cmbShipStateProvince.Items.Add(New ListItem("Iowa", "15"))
            cmbShipStateProvince.Items.Add(New ListItem("Kansas", "16"))
            cmbShipStateProvince.Items.Add(New ListItem("Kentucky", "17"))
            cmbShipStateProvince.Items.Add(New ListItem("Louisiana", "18"))
            cmbShipStateProvince.Items.Add(New ListItem("Maine", "19"))
            cmbShipStateProvince.Items.Add(New ListItem("Maryland", "20"))
            cmbShipStateProvince.Items.Add(New ListItem("Massachusetts", "21"))
            cmbShipStateProvince.Items.Add(New ListItem("Michigan", "22"))
            cmbShipStateProvince.Items.Add(New ListItem("Minnesota", "23"))
            cmbShipStateProvince.Items.Add(New ListItem("Mississippi", "24"))
            cmbShipStateProvince.Items.Add(New ListItem("Missouri", "25"))
            cmbShipStateProvince.Items.Add(New ListItem("Montana", "26"))
            cmbShipStateProvince.Items.Add(New ListItem("Nebraska", "27"))
            cmbShipStateProvince.Items.Add(New ListItem("Nevada", "28"))
            cmbShipStateProvince.Items.Add(New ListItem("New Hampshire", "29"))
            cmbShipStateProvince.Items.Add(New ListItem("New Jersey", "30"))
            cmbShipStateProvince.Items.Add(New ListItem("New Mexico", "31"))
            cmbShipStateProvince.Items.Add(New ListItem("New York", "32"))
            cmbShipStateProvince.Items.Add(New ListItem("North Carolina", "33"))
            cmbShipStateProvince.Items.Add(New ListItem("North Dakota", "34"))
            cmbShipStateProvince.Items.Add(New ListItem("Ohio", "35"))
            cmbShipStateProvince.Items.Add(New ListItem("Oklahoma", "36"))
            cmbShipStateProvince.Items.Add(New ListItem("Oregon", "37"))
            cmbShipStateProvince.Items.Add(New ListItem("Pennsylvania", "38"))
            cmbShipStateProvince.Items.Add(New ListItem("Puerto Rico", "66"))
            cmbShipStateProvince.Items.Add(New ListItem("Rhode Island", "39"))
            cmbShipStateProvince.Items.Add(New ListItem("South Carolina", "40"))
            cmbShipStateProvince.Items.Add(New ListItem("South Dakota", "41"))
            cmbShipStateProvince.Items.Add(New ListItem("Tennessee", "42"))
            cmbShipStateProvince.Items.Add(New ListItem("Texas", "43"))
            cmbShipStateProvince.Items.Add(New ListItem("Utah", "44"))
            cmbShipStateProvince.Items.Add(New ListItem("Vermont", "45"))
            cmbShipStateProvince.Items.Add(New ListItem("Virgin Islands", "67"))
            cmbShipStateProvince.Items.Add(New ListItem("Virginia", "46"))
            cmbShipStateProvince.Items.Add(New ListItem("Washington", "47"))
            cmbShipStateProvince.Items.Add(New ListItem("West Virginia", "48"))
            cmbShipStateProvince.Items.Add(New ListItem("Wisconsin", "49"))
            cmbShipStateProvince.Items.Add(New ListItem("Wyoming", "50"))

            txtShipPostalCode.BackColor = Drawing.ColorTranslator.FromHtml("#DEF4FC")
            rfvShipPostalCode.EnableClientScript = True
            rfvShipPostalCode.Visible = True
        ElseIf (countryID = 2) Then
            cmbShipStateProvince.Items.Add(New ListItem("---Select Province---", "0"))
            cmbShipStateProvince.Items.Add(New ListItem("Alberta", "52"))
            cmbShipStateProvince.Items.Add(New ListItem("British Columbia", "53"))
            cmbShipStateProvince.Items.Add(New ListItem("Manitoba", "54"))
            cmbShipStateProvince.Items.Add(New ListItem("New Brunswick", "55"))
            cmbShipStateProvince.Items.Add(New ListItem("Newfoundland", "56"))
            cmbShipStateProvince.Items.Add(New ListItem("Northwest Territories", "57"))
            cmbShipStateProvince.Items.Add(New ListItem("Nova Scotia", "58"))
            cmbShipStateProvince.Items.Add(New ListItem("Nunavut", "59"))
            cmbShipStateProvince.Items.Add(New ListItem("Ontario", "60"))
            cmbShipStateProvince.Items.Add(New ListItem("Prince Edward Island", "61"))
            cmbShipStateProvince.Items.Add(New ListItem("Québec", "62"))
            cmbShipStateProvince.Items.Add(New ListItem("Saskatchewan", "63"))
            cmbShipStateProvince.Items.Add(New ListItem("Yukon", "64"))

            txtShipPostalCode.BackColor = Drawing.ColorTranslator.FromHtml("#DEF4FC")
            rfvShipPostalCode.EnableClientScript = True
            rfvShipPostalCode.Visible = True
        Else
            ' This single entry keeps the ship list from ever being empty, so SelectedValue always
            ' has something to compare in the later checks.
            cmbShipStateProvince.Items.Add(New ListItem("---Not Applicable---", "69"))
            rfvShipPostalCode.EnableClientScript = False
            txtShipPostalCode.BackColor = Drawing.ColorTranslator.FromHtml("#FFFFFF")
            rfvShipPostalCode.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the chosen ERP billing address together with the current ship selection, email and PO,
    ''' then reloads the form and locks it again. Fields locked earlier are never unlocked here.
    ''' </summary>
    Private Sub ddlBillFavAddr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlBillFavAddr.SelectedIndexChanged
        Try
            Dim cust As New ZenmeVo.SolleVel.BusinessClasses.Customers
            Dim sc As New ZenmeVo.SolleVel.BusinessClasses.ShoppingCart
            Dim custDetails As ZenmeVo.SolleVel.BusinessClasses.Customers.CustomerDetails = cust.ReturnCustomerDetails(WebHelpers.ValueUserIdentity())
            Dim erpCustID As String = custDetails.ERPCustID

            '  - Fill CartDetail With ERP 
            UpdateCartDetailsFromERP(erpCustID, txtBillEmail.Text, txtPONumber.Text, _
                WebHelpers.SafeCastInteger(ddlBillFavAddr.SelectedValue), WebHelpers.SafeCastInteger(ddlShipFavAddr.SelectedValue))
            ' CheckoutCode was just set by UpdateCartDetailsFromERP, so FillCartDetails reloads
            ' the cart that was just updated.
            FillCartDetails()           '  - Fill Shopping Cart Fields From Details Object
            ' Locking runs after the fill so it judges emptiness on the values just loaded.
            LockDealerFields()
        Catch ex As Exception
            'Unable To Process Request
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Switching to drop ship only opens the shipping fields and leaves the cart untouched until
    ''' continue. Any other choice, including the blank first item, reloads the cart from the
    ''' customer with overwrite and locks again.
    ''' </summary>
    Private Sub ddlShipFavAddr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlShipFavAddr.SelectedIndexChanged
        Try
            'Only Alterations Possible On This Field Is Lock / Unlocking The Shipping Fields
            If (ddlShipFavAddr.SelectedValue <> "1") Then 'Not Drop Ship
                Dim cust As New ZenmeVo.SolleVel.BusinessClasses.Customers
                Dim sc As New ZenmeVo.SolleVel.BusinessClasses.ShoppingCart
                Dim custDetails As ZenmeVo.SolleVel.BusinessClasses.Customers.CustomerDetails = cust.ReturnCustomerDetails(WebHelpers.ValueUserIdentity())
                Dim erpCustID As String = custDetails.ERPCustID

                UpdateCartDetailsFromCustomer(True) '  - Fill CartDetail With Customer Link Details (Overwrite All Values)
                FillCartDetails()           '  - Fill Shopping Cart Fields From Details Object
                LockDealerFields()
            Else
                ' Shipping fields keep their current text when opened; the user edits over the
                ' prefilled address.
                UnLockDealerFields()
            End If
        Catch ex As Exception
            'Unable To Process Request
            Throw ex
        End Try
    End Sub

End Class
End Namespace
