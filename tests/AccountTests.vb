Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' The account pages (sign-in, new account, account details, password, order history, order forms,
''' staff customer search) used over HTTP as a customer or staff member does. DebugMode is on, so
''' every client is in admin mode.
''' </summary>
Public Class AccountTests

    ''' <summary>
    ''' Returns the whole &lt;input&gt; tag whose client id is ctl00_ContentPlaceHolder_ followed by
    ''' id, or an empty string when the page has none. The id goes into the pattern as is, so it
    ''' must hold no regex metacharacters.
    ''' </summary>
    Private Shared Function Input(site As Site, id As String) As String
        Return Regex.Match(site.Html, "<input[^>]*id=""ctl00_ContentPlaceHolder_" & id & """[^>]*>").Value
    End Function

    ''' <summary>
    ''' Takes the value attribute from that tag and HTML-decodes it, so a field reads as typed. A
    ''' missing tag and a tag without a value attribute both give an empty string.
    ''' </summary>
    Private Shared Function Value(site As Site, id As String) As String
        Return System.Net.WebUtility.HtmlDecode(Regex.Match(Input(site, id), "value=""([^""]*)""").Groups(1).Value)
    End Function

    ''' <summary>
    ''' Gives "u" plus the first 12 hex digits of a new GUID (13 characters). Each test therefore
    ''' gets a user ID, and through AccountForm an e-mail address, that no earlier run has taken.
    ''' </summary>
    Private Shared Function NewUserID() As String
        Return "u" & Guid.NewGuid.ToString("N").Substring(0, 12)
    End Function

    ''' <summary>
    ''' Starts from a complete, valid sign-up form and then overwrites it with the changes, read as
    ''' name, value pairs. For example, "txtBillCity", "" empties the city and keeps every other
    ''' default. The e-mail is built from the user ID, so each new account has its own address.
    ''' </summary>
    Private Shared Function AccountForm(userID As String, ParamArray changes() As String) As Dictionary(Of String, String)
        Dim all = Fields("txtBillFirstName", "Tess", "txtBillLastName", "Tester", "txtBillAddr1", "1 Test Road", "txtBillAddr2", "",
                       "txtBillCity", "Madison", "ddlBillCountryID", "1", "cmbBillStateProvince", "49", "txtBillPostalCode", "53703",
                       "txtBillEmail", userID & "@test.example", "txtBillPhone", "555-0999", "txtUserID", userID,
                       "txtPassword", "secret1", "txtConfirmPW", "secret1", "ddlCompanyID", "1", "txtERPCustID", "", "txtMASCustID", "")
        For Each change In Fields(changes)
            all(change.Key) = change.Value
        Next
        Return all
    End Function

    ''' <summary>A new account, signed in on the returned browser.</summary>
    Private Shared Function NewAccount(userID As String) As Site
        Dim site As New Site
        ' The sign-up page is loaded first because PostBack posts against the page the browser
        ' holds. The tests that set site.Html back before a second post rely on the same thing.
        site.GetPage("/SecureSSL/MyNewAccountDetail.aspx")
        site.PostBack(Click("btnCreateAccount", AccountForm(userID)))
        ' A successful sign-up ends on MyAccount.aspx. Any refusal keeps the browser on the
        ' sign-up page and fails here.
        Assert.EndsWith("/SecureSSL/MyAccount.aspx", site.Url)
        Return site
    End Function

    ''' <summary>
    ''' SHA-1 of the password's UTF-16 (Encoding.Unicode) bytes. The tests hand this digest to
    ''' ReturnCustomerID to find an account by user ID and password.
    ''' </summary>
    Private Shared Function Hash(password As String) As Byte()
        Return SHA1.Create().ComputeHash(Encoding.Unicode.GetBytes(password))
    End Function

    <Fact>
    Public Sub SignInReturnsToThePageAskedFor()
        Dim site As New Site
        ' Asking for MyOrders.aspx while signed out lands on SignIn.aspx with a ReturnUrl. The
        ' admin search link shows there even before signing in.
        site.GetPage("/SecureSSL/MyOrders.aspx")
        Assert.Contains("/SecureSSL/SignIn.aspx?ReturnUrl=", site.Url)
        Assert.Contains("AdminCustomerSearch.aspx", site.Html)
        ' Signing in from that URL must send the browser back to MyOrders.aspx, whose order list
        ' carries tracking links.
        site.PostBack(Click("LoginBtn", Fields("userid", "retail", "password", "retail123")))
        Assert.EndsWith("/SecureSSL/MyOrders.aspx", site.Url)
        Assert.Contains("Track Package", site.Html)
    End Sub

    <Theory>
    <InlineData("retail", "wrong123", "** Incorrect Username Or Password! **")>
    <InlineData("retail", "", "** Enter Your UserID And Password **")>
    Public Sub SignInRefusesWithItsMessage(userID As String, password As String, expected As String)
        ' Both a wrong password and an empty one leave the browser on SignIn.aspx, with the text
        ' in the control named Message.
        Dim site = SignedIn(userID, password)
        Assert.EndsWith("/SecureSSL/SignIn.aspx", site.Url)
        Assert.Equal(expected, site.Message("Message"))
    End Sub

    <Fact>
    Public Sub CreateAccountOpensTheNewAccountPage()
        Dim site As New Site
        site.GetPage("/SecureSSL/SignIn.aspx")
        ' CreateAccount needs no other fields; it only moves the visitor to the sign-up page.
        site.PostBack(Click("CreateAccount", Fields()))
        Assert.EndsWith("/SecureSSL/MyNewAccountDetail.aspx", site.Url)
    End Sub

    <Fact>
    Public Sub NewAccountIsCreatedAndSignedIn()
        Dim userID = NewUserID()
        Dim site = NewAccount(userID)
        site.GetPage("/SecureSSL/MyAccountDetail.aspx")
        Assert.Equal("Tester", Value(site, "txtBillLastName"))
        Dim customers As New Customers
        ' The new account is checked both through the details page and straight from the database
        ' by user ID and hashed password.
        Dim details = customers.ReturnCustomerDetails(customers.ReturnCustomerID(userID, Hash("secret1")))
        Assert.Equal({userID, "Madison", "49", userID & "@test.example"}, {details.UserID, details.City, details.StateProvinceID, details.Email})
    End Sub

    <Theory>
    <InlineData("txtBillCity|", "All items with bold text need to be entered.")>
    <InlineData("txtConfirmPW|secret2", "Passwords Do Not Match Or They Are Not Long Enough.")>
    <InlineData("txtPassword|=user|txtConfirmPW|=user", "Passwords Cannot Be The Same As Your User Name")>
    <InlineData("txtPassword|abc|txtConfirmPW|abc", "Passwords Must Be At Least 5 Characters Long.")>
    <InlineData("txtUserID|RETAIL", "The UserID You Picked Already Exists, Please Try Another.")>
    <InlineData("txtBillEmail|Rita@Racer.example", "An Account With This Email Address Already Exists<br> Use the Recover Password Feature To Obtain Login Information.")>
    <InlineData("txtERPCustID|c1001", "That ERPCustID already exists in this company, Please Try Another.")>
    Public Sub NewAccountRefusesWithItsMessage(changes As String, expected As String)
        Dim userID = NewUserID()
        Dim site As New Site
        site.GetPage("/SecureSSL/MyNewAccountDetail.aspx")
        ' Each case is name|value pairs joined by "|", with "=user" swapped for the new user ID.
        ' For example, "txtPassword|=user|txtConfirmPW|=user" sets both password fields to the
        ' user ID.
        site.PostBack(Click("btnCreateAccount", AccountForm(userID, changes.Replace("=user", userID).Split("|"c))))
        Assert.EndsWith("/SecureSSL/MyNewAccountDetail.aspx", site.Url)
        Assert.Equal(expected, site.Message())
        ' Nothing may be saved on refusal: looking up the new user ID with secret1 must give
        ' details whose UserID is empty.
        Assert.Equal("", New Customers().ReturnCustomerDetails(New Customers().ReturnCustomerID(userID, Hash("secret1"))).UserID)
    End Sub

    <Fact>
    Public Sub ImportFillsTheNewAccountFromTheERP()
        Dim site As New Site
        site.GetPage("/SecureSSL/MyNewAccountDetail.aspx")
        ' The blank sign-up page is kept so the second post starts from it and not from the page
        ' showing the error.
        Dim page = site.Html
        ' Posted without Click: btnImportERP goes as a plain button name with its Import text,
        ' alongside the lists the form holds.
        site.PostBack(Fields("txtERPCustID", "", "btnImportERP", "Import", "ddlBillCountryID", "1", "cmbBillStateProvince", "0", "ddlCompanyID", "1"))
        Assert.Equal("You Must Enter The ERP CustomerID.", site.Message())
        site.Html = page
        site.PostBack(Fields("txtERPCustID", "c1001", "btnImportERP", "Import", "ddlBillCountryID", "1", "cmbBillStateProvince", "0", "ddlCompanyID", "1"))
        ' The ERP record for c1001 fills the billing fields and becomes the suggested user ID, and
        ' the state list selects Minnesota.
        Assert.Equal({"Northwind", "Auto Supply", "1200 Harbor Road", "Minneapolis", "55401", "612-555-0100", "c1001"},
                     {"txtBillFirstName", "txtBillLastName", "txtBillAddr1", "txtBillCity", "txtBillPostalCode", "txtBillPhone", "txtUserID"}.Select(Function(id) Value(site, id)).ToArray())
        Assert.Contains("<option selected=""selected"" value=""23"">Minnesota</option>", site.Html)
    End Sub

    <Theory>
    <InlineData("MyNewAccountDetail.aspx", "2", "Alberta")>
    <InlineData("MyAccountDetail.aspx", "7", "---Not Applicable---")>
    Public Sub CountryChangeRebuildsTheStateList(page As String, country As String, firstState As String)
        Dim site = SignedIn("retail", "retail123", page)
        ' Setting __EVENTTARGET to the country list's name posts back as the list's own change
        ' does. The state list must then hold the new country's entry given by the case, and
        ' Alabama no longer, on both the sign-up and the details page.
        site.PostBack(Fields("__EVENTTARGET", P & "ddlBillCountryID", "ddlBillCountryID", country, "cmbBillStateProvince", "0", "ddlCompanyID", "1"))
        ' Singleline lets .*? cross the option lines, and the lazy match stops at the state list's
        ' own </select>.
        Dim states = Regex.Match(site.Html, "<select[^>]*cmbBillStateProvince.*?</select>", RegexOptions.Singleline).Value
        Assert.Contains(firstState, states)
        Assert.DoesNotContain("Alabama", states)
    End Sub

    <Theory>
    <InlineData("dealer", "dealer123", "Northwind", True)>
    <InlineData("retail", "retail123", "Rita", False)>
    Public Sub AccountDetailsAreFilledAndLockedForDealers(userID As String, password As String, firstName As String, locked As Boolean)
        Dim site = SignedIn(userID, password, "MyAccountDetail.aspx")
        Assert.Equal(firstName, Value(site, "txtBillFirstName"))
        ' A dealer's page shows the fields disabled and the approved-dealer box checked; a retail
        ' customer's page shows neither.
        Assert.Equal(locked, Input(site, "txtBillFirstName").Contains("disabled"))
        Assert.Equal(locked, Input(site, "chkApprovedDealer").Contains("checked"))
        For Each list In {"ddlBillCountryID", "cmbBillStateProvince"}
            ' The country and state lists are <select> tags, which Input cannot find, so the same
            ' check is made with its own pattern.
            Assert.Equal(locked, Regex.Match(site.Html, "<select[^>]*id=""ctl00_ContentPlaceHolder_" & list & """[^>]*>").Value.Contains("disabled"))
        Next
    End Sub

    ''' <summary>
    ''' Reuses the sign-up form for the details page, which has no user ID or password fields, and
    ''' clicks btnSaveDetails.
    ''' </summary>
    Private Shared Function DetailsForm(userID As String, ParamArray changes() As String) As Dictionary(Of String, String)
        Dim fields = AccountForm(userID, changes)
        For Each name In {"txtUserID", "txtPassword", "txtConfirmPW"}
            fields.Remove(P & name)
        Next
        Return Click("btnSaveDetails", fields)
    End Function

    <Fact>
    Public Sub SavingDetailsStoresThemAndCopiesThemIntoTheCart()
        Dim userID = NewUserID()
        Dim site = NewAccount(userID)
        site.GetPage("/SecureSSL/MyAccountDetail.aspx")
        ' City and state are changed so that both the customer row and the cart can be checked for
        ' the new values.
        site.PostBack(DetailsForm(userID, "txtBillCity", "Verona", "cmbBillStateProvince", "5"))
        Assert.Equal("Customer Details Have Been Saved.", site.Message())
        Dim customers As New Customers
        Dim details = customers.ReturnCustomerDetails(customers.ReturnCustomerID(userID, Hash("secret1")))
        Assert.Equal({"Verona", "5"}, {details.City, details.StateProvinceID})
        Dim cartID = site.CartID()
        Dim cart = New ShoppingCart().ReturnCartDetails(cartID)
        ' Saving copies the billing address into the cart, shipping city included, and the cart
        ' gives state 5 the abbreviation CA.
        Assert.Equal({"Verona", "CA", "Verona", userID & "@test.example"}, {cart.BillCity, cart.BillStateProvinceAbbr, cart.ShipCity, cart.BillEmail})
    End Sub

    <Theory>
    <InlineData("txtBillPhone|", "All items with bold text need to be entered.")>
    <InlineData("txtBillEmail|rita@racer.example", "An Account With This Email Address Already Exists.<br> Use the Recover Password Feature To Obtain Login Information.")>
    <InlineData("txtERPCustID|C1001", "An Account With This CompanyID/ERPCustID Combination Already Exists.<br> Please Enter Another Company or ERPCustID.")>
    Public Sub SavingDetailsRefusesWithItsMessage(changes As String, expected As String)
        Dim userID = NewUserID()
        Dim site = NewAccount(userID)
        site.GetPage("/SecureSSL/MyAccountDetail.aspx")
        ' Every case also changes the city to Verona, so a refusal shows as the stored city still
        ' being the sign-up default Madison. For example, "txtBillPhone|" posts Verona with an
        ' empty phone.
        site.PostBack(DetailsForm(userID, ("txtBillCity|Verona|" & changes).Split("|"c)))
        ' The e-mail refusal here differs from the sign-up one by the full stop before <br>, and
        ' the ERP check is on the CompanyID and ERPCustID pair.
        Assert.Equal(expected, site.Message())
        Assert.Equal("Madison", New Customers().ReturnCustomerDetails(New Customers().ReturnCustomerID(userID, Hash("secret1"))).City)
    End Sub

    <Theory>
    <InlineData("C1001", "", "Northwind", True)>
    <InlineData("C9999", "No Data Was Returned, Check The CustID Entered.", "", False)>
    <InlineData("", "You Must Enter The ERP CustomerID.", "Rita", False)>
    Public Sub AdminImportFillsAccountDetailsFromTheERP(erpCustID As String, expected As String, firstName As String, locked As Boolean)
        Dim site = SignedIn("retail", "retail123", "MyAccountDetail.aspx")
        ' The cases cover three outcomes. C1001 fills and locks the fields from the ERP. The
        ' unknown C9999 blanks the first name with its message. An empty ID keeps Rita with the
        ' entry message.
        Dim fields = DetailsForm("retail", "txtBillFirstName", "Rita", "txtERPCustID", erpCustID, "btnImportERP", "Import")
        ' Dropping the save button's .x and .y entries, the coordinates an image button sends,
        ' leaves Import as the only button in the post.
        fields.Remove(P & "btnSaveDetails.x")
        fields.Remove(P & "btnSaveDetails.y")
        site.PostBack(fields)
        Assert.Equal(expected, site.Message())
        Assert.Equal(firstName, Value(site, "txtBillFirstName"))
        Assert.Equal(locked, Input(site, "txtBillFirstName").Contains("disabled"))
    End Sub

    <Fact>
    Public Sub MyAccountMenuSignsOut()
        Dim site = SignedIn("retail", "retail123", "MyAccount.aspx")
        For Each page In {"MyAccountDetail.aspx", "ChangePasswordPage.aspx", "MyOrders.aspx", "ForgottenPassword.aspx"}
            Assert.Contains("href=""" & page & """", site.Html)
        Next
        ' lnkSignOut is a link button, so it posts back through __EVENTTARGET. The page stays on
        ' MyAccount.aspx, and only the redirect from MyOrders.aspx to SignIn.aspx shows that the
        ' session ended.
        site.PostBack(Fields("__EVENTTARGET", P & "lnkSignOut"))
        Assert.EndsWith("/SecureSSL/MyAccount.aspx", site.Url)
        site.GetPage("/SecureSSL/MyOrders.aspx")
        Assert.Contains("/SecureSSL/SignIn.aspx", site.Url)
    End Sub

    <Fact>
    Public Sub ChangedPasswordSignsInAndTheOldOneNoLonger()
        Dim userID = NewUserID()
        Dim site = NewAccount(userID)
        site.GetPage("/SecureSSL/ChangePasswordPage.aspx")
        ' The change form is filled with the user ID of whoever is signed in.
        Assert.Equal(userID, Value(site, "txtUserID"))
        site.PostBack(Click("btnSavePassword", Fields("txtOldPassword", "secret1", "txtPassword", "changed1", "txtConfirmPW", "changed1")))
        Assert.Equal("Your Password Has Been Changed.", site.Message())
        ' Signing in with the new password must land on Default.aspx, and the old password must
        ' now be refused.
        Assert.EndsWith("/Default.aspx", SignedIn(userID, "changed1").Url)
        Assert.Equal("** Incorrect Username Or Password! **", SignedIn(userID, "secret1").Message("Message"))
    End Sub

    <Theory>
    <InlineData("secret1", "changed1", "changed2", "Passwords Do Not Match Or They Are Not Long Enough.")>
    <InlineData("secret1", "=user", "=user", "Passwords Cannot Be The Same As Your User Name")>
    <InlineData("secret2", "changed1", "changed1", "Old Password Is Not Valid.")>
    Public Sub ChangePasswordRefusesWithItsMessage(oldPassword As String, password As String, confirm As String, expected As String)
        Dim userID = NewUserID()
        Dim site = NewAccount(userID)
        site.GetPage("/SecureSSL/ChangePasswordPage.aspx")
        ' "=user" is replaced by the new user ID, as in the sign-up cases.
        site.PostBack(Click("btnSavePassword", Fields("txtOldPassword", oldPassword, "txtPassword", password.Replace("=user", userID), "txtConfirmPW", confirm.Replace("=user", userID))))
        Assert.Equal(expected, site.Message())
        ' Each refusal must leave the old password working: signing in with secret1 still lands on
        ' Default.aspx.
        Assert.EndsWith("/Default.aspx", SignedIn(userID, "secret1").Url)
    End Sub

    <Fact>
    Public Sub ForgottenPasswordMailsANewPasswordThatSignsIn()
        Dim userID = NewUserID()
        NewAccount(userID)
        ' The time is taken one second early so that a mail stamped within the same second still
        ' counts.
        Dim since = Date.Now.AddSeconds(-1)
        Dim site As New Site
        site.GetPage("/SecureSSL/ForgottenPassword.aspx")
        Dim page = site.Html
        Const Control As String = P & "ForgottenPassword$"   ' the user control on the page
        ' The address is sent in upper case while the account holds it in lower case, so the
        ' lookup must ignore case. The mail goes to the address as typed.
        site.PostBack(Click(Control & "btnEmailPW", Fields(Control & "txtEmail", userID.ToUpper & "@test.example")))
        Assert.Equal("Your Password Will Be Sent Shortly.", site.Message("ForgottenPassword_MyError"))
        ' Matching "UserID: " plus the ID and CRLF picks this account's mail and no other. Single
        ' fails if there is none or more than one.
        Dim mail = Site.MailsSince(since).Single(Function(m) m.Contains("UserID: " & userID & vbCrLf))
        Assert.Contains("To: " & userID.ToUpper & "@test.example", mail)
        ' The new password is the first run of non-space characters after "Password: " in the
        ' mail, and it must sign in.
        Assert.EndsWith("/Default.aspx", SignedIn(userID, Regex.Match(mail, "Password: (\S+)").Groups(1).Value).Url)
        ' The page is set back so that the second request posts from the blank form and not from
        ' the answer to the first.
        site.Html = page
        site.PostBack(Click(Control & "btnEmailPW", Fields(Control & "txtEmail", "nobody@nowhere.example")))
        Assert.Equal("Email Address Not Found.", site.Message("ForgottenPassword_MyError"))
    End Sub

    <Fact>
    Public Sub OrderHistoryShowsStatusAndTrackingLinks()
        Dim site = SignedIn("retail", "retail123", "MyOrders.aspx")
        ' Each table row is keyed by the OrderID in its link. Rows without one get the key "", so
        ' ToDictionary would throw if two such rows appeared.
        Dim rows = Regex.Matches(site.Html, "<tr>(.*?)</tr>", RegexOptions.Singleline).Cast(Of Match).ToDictionary(
            Function(m) Regex.Match(m.Value, "OrderID=(\d+)").Groups(1).Value, Function(m) m.Value)
        ' Orders 1001 to 1006 cover each status shown: a UPS tracking link, a second carrier's
        ' link, a shipped order with no number, a partial backorder with a link, an order still
        ' processing and a cancelled one.
        Assert.Contains("<td>Shipped</td><td><a href='http://wwwapps.ups.com/etracking/tracking.cgi?TypeOfInquiryNumber=T&InquiryNumber=1Z999AA10123456784' target='_blank'>Track Package</a>", rows("1001"))
        Assert.Contains("tracknumbers=794612345678' target='_blank'>Track Package</a>", rows("1002"))
        Assert.Contains("<td>Shipped</td><td>Contact Us For #</td>", rows("1003"))
        Assert.Contains("<td>Processing Order<br>Partial Backorder</td><td><a href='http://wwwapps.ups.com", rows("1004"))
        Assert.Contains("<td>Processing Order</td><td>&nbsp;</td>", rows("1005"))
        Assert.Contains("<td>Canceled</td><td>N/A</td>", rows("1006"))
        ' A fresh account has no orders and gets the empty-list message.
        site = NewAccount(NewUserID())
        site.GetPage("/SecureSSL/MyOrders.aspx")
        Assert.Equal("You have no orders to display.", site.Message())
    End Sub

    ''' <summary>
    ''' A complete order form for the dealer account. The PO number is random so the mail can be
    ''' picked out by it. The radio groups ShipType and ShipConfirm carry the id of the chosen
    ''' button as their value.
    ''' </summary>
    Private Shared Function OrderForm(ParamArray changes() As String) As Dictionary(Of String, String)
        Dim all = Fields("txtBillAcctNo", "C1001", "txtShipAcctNo", "", "txtCompanyName", "Northwind Auto Supply", "txtContactName", "Nora North",
                       "txtPONumber", "PO-" & Guid.NewGuid.ToString("N").Substring(0, 8), "txtPhoneNo", "555-0200", "txtFaxNo", "",
                       "txtEmail", "dealer@northwind.example", "ddlBillTerms", "Open Account", "ShipType", "radShipDropShip",
                       "txtShipName", "Dock 4", "txtShipAddress", "88 Industrial Park Drive", "txtShipCity", "Saint Paul",
                       "txtShipState", "MN", "txtShipZip", "55114", "ddlShipMethod", "UPS Ground", "ShipConfirm", "radShipConfirmNo",
                       "ddlShipConfirmType", "Email", "btnSubmit", "Submit")
        For Each change In Fields(changes)
            all(change.Key) = change.Value
        Next
        Return all
    End Function

    ''' <summary>Posts the order form twice: with a required field left out, then filled in; returns the mail.</summary>
    Private Shared Function SubmitOrderForm(page As String, missing As String, fields As Dictionary(Of String, String)) As String
        Dim site = SignedIn("dealer", "dealer123", page)
        Dim form = site.Html
        ' A copy, so the caller's complete form stays intact for the second post.
        Dim incomplete = New Dictionary(Of String, String)(fields)
        incomplete(P & missing) = ""
        site.PostBack(incomplete)
        Assert.Equal("Please fill in all fields highlighted in blue and try submitting again.<br><br>", site.Message())
        ' Taken after the refused post, so only mail from the complete post is searched.
        Dim since = Date.Now.AddSeconds(-1)
        site.Html = form
        site.PostBack(fields)
        Assert.Contains("Thank You. Your Order Form Has Been Sent.", site.Html)
        ' The thank-you page no longer holds the form.
        Assert.DoesNotContain("txtBillAcctNo", site.Html)
        ' The mail is found by the random PO number from OrderForm.
        Return Site.MailsSince(since).Single(Function(m) m.Contains("PO#: " & fields(P & "txtPONumber")))
    End Function

    <Fact>
    Public Sub CustomOrderFormIsMailedToTheChosenSalesperson()
        ' txtBoreSize is the field left empty in the first, refused post.
        Dim mail = SubmitOrderForm("OrderCustoms.aspx", "txtBoreSize", OrderForm("ddlSalesPerson", "sales@brandhouse.example",
            "txtPartNo", "CP-100", "txtBoreSize", "4.030", "txtCompDistance", "1.250", "Rings", "radRingsYes", "txtRingPartNo", "RS-4030",
            "WristPins", "radWristPinsNo", "txtWristPinPartNo", "WP-1", "txtChange1", "dome +2cc", "txtInstructions", ""))
        Assert.Contains("To: sales@brandhouse.example", mail)
        For Each line In {"Dealer Account #: C1001", "Bore Size: 4.030", "Ring Part #: RS-4030", "Include Wrist Pins: No",
                          "Change #1: dome +2cc", "Ship Type: Drop Ship To Address Below", "Confirmation Required: No"}
            ' Each expected line ends in CRLF, so a value must match a whole line of the mail.
            Assert.Contains(line & vbCrLf, mail)
        Next
        ' With WristPins set to No, the wrist-pin part number is left out of the mail even though
        ' it was filled in.
        Assert.DoesNotContain("WP-1", mail)
    End Sub

    <Fact>
    Public Sub ShelfOrderFormIsMailedToTheOrderDesk()
        Dim mail = SubmitOrderForm("OrderShelfStock.aspx", "txtContactName", OrderForm("txtQty1", "2", "Type1", "radSet1",
            "txtPartNo1", "PS-4030", "txtComment1", "rush", "txtQty3", "1", "Type3", "radIndiv3", "txtPartNo3", "GK-4000"))
        Assert.Contains("To: orders@pistonshop.example", mail)
        Assert.Contains("Subject: Shelf Piston Order Form", mail)
        ' Order lines are fixed width: 10, 20, 20 and 10 characters for quantity, type, part and
        ' comment. Row 2 is empty and skipped, so rows 1 and 3 follow each other, and an empty
        ' comment still fills its 10 spaces; radSet1 shows as Set and radIndiv3 as Individual.
        Assert.Contains(vbCrLf & "2         Set                 PS-4030             rush      " & vbCrLf &
                        "1         Individual          GK-4000                       " & vbCrLf & vbCrLf, mail)
    End Sub

    ''' <summary>
    ''' All seven criteria start empty, and criteria then sets name, value pairs over them.
    ''' </summary>
    Private Shared Function SearchForm(ParamArray criteria() As String) As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        For Each name In {"txtERPCustID", "txtWebUserID", "txtFirstName", "txtLastName", "txtPhoneNo", "txtPostalCode", "txtEmail"}
            fields(name) = ""
        Next
        For i = 0 To criteria.Length - 1 Step 2
            fields(criteria(i)) = criteria(i + 1)
        Next
        Return fields
    End Function

    <Theory>
    <InlineData("", "", "Criteria Must Be Entered", "")>
    <InlineData("txtLastName", "Nobody", "No Records Found", "")>
    <InlineData("txtERPCustID", "c10", "", "dealer")>
    Public Sub AdminSearchFindsCustomersByAnyField(field As String, criterion As String, expected As String, userID As String)
        Dim site As New Site
        site.GetPage("/SecureSSL/AdminCustomerSearch.aspx")
        Dim fields = SearchForm(field, criterion)
        ' The no-criteria case calls SearchForm("", ""), which adds an empty key; removing it
        ' posts only blank criteria.
        fields.Remove("")
        fields("btnSearch") = "Search"
        site.PostBack(fields)
        Assert.Equal(expected, site.Message())
        ' Counts result rows by their Select link: none for the first two cases, and exactly one
        ' for "c10", whose user ID is dealer.
        Assert.Equal(If(userID = "", 0, 1), Regex.Matches(site.Html, ">Select</a></td><td>" & If(userID = "", "", userID & "</td>")).Count)
    End Sub

    <Fact>
    Public Sub ChoosingACustomerFillsTheSignInWindow()
        Dim site As New Site
        site.GetPage("/SecureSSL/AdminCustomerSearch.aspx")
        Dim fields = SearchForm("txtWebUserID", "retail")
        fields("btnSearch") = "Search"
        site.PostBack(fields)
        ' The first __doPostBack target in the results, with its quotes HTML-encoded as &#39;,
        ' belongs to the found customer's Select link.
        Dim target = Regex.Match(site.Html, "__doPostBack\(&#39;([^&]*)&#39;").Groups(1).Value
        ' Posting that target with blank criteria acts as clicking Select.
        fields = SearchForm("__EVENTTARGET", target)
        site.PostBack(fields)
        ' The answer is only a script. It writes the user ID and password into the opener's
        ' sign-in form and then closes the window.
        Assert.StartsWith("<script language=javascript>  window.opener.aspnetForm.ctl00_ContentPlaceHolder_userid.value = 'retail';" &
                          "  window.opener.aspnetForm.ctl00$ContentPlaceHolder$password.value = ", site.Html)
        Assert.Contains("window.close();</script>", site.Html)
        ' The sign-in page must still use the form name and control ids the script refers to;
        ' otherwise the script would fill nothing.
        site.GetPage("/SecureSSL/SignIn.aspx")
        Assert.Contains("<form name=""aspnetForm"" method=""post"" action=""SignIn.aspx"" id=""aspnetForm"">", site.Html)
        Assert.Contains("name=""ctl00$ContentPlaceHolder$password"" id=""ctl00_ContentPlaceHolder_password""", site.Html)
        Assert.Contains("id=""ctl00_ContentPlaceHolder_userid""", site.Html)
    End Sub

End Class
