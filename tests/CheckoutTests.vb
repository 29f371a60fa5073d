' Drives the checkout end to end through the Site browser and the Forms helpers: each test signs
' in, fills a cart, then posts the billing and shipping, shipping options and review and payment
' pages in that order, since each page sends a cart not at its step back to the cart. Results are
' read from the page HTML and URL, from the database through Query and the ShoppingCart and Orders
' classes, and from the mail pickup folder. The private helpers share one pattern: Form reads what
' the current page would post, the given name/value pairs override it, and Click or __EVENTTARGET
' says what was pressed. The last theory runs the shipping quote in a separate application domain
' whose configuration points the rates URL at an HttpListener in the test, then checks the package
' weights sent and the four prices returned.
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' The checkout over HTTP (billing and shipping, shipping options, review and payment, receipts) and
''' the UPS quote under the shipping options. In the collection of the class that stops the MAS500
''' stand-in, which prices the dealer's cart.
''' </summary>
<Collection("MAS500 stopped")>
Public Class CheckoutTests

    ''' <summary>
    ''' The card that payment accepts; the retail test compares it with the decrypted CCNumber
    ''' stored on the order.
    ''' </summary>
    Private Const Visa As String = "4111111111111111"

    ' Clicks the page's Continue button (the image button every checkout page has).
    Private Shared Function ContinueCheckout(site As Site, ParamArray changes() As String) As String
        ' Form applies the name/value pairs to the current page's fields (Nothing drops a field),
        ' Click adds the .x/.y coordinates an image button posts, and PostBack adds the hidden
        ' fields; the caller reads site.Url to see which page the redirect reached.
        Return site.PostBack(Click("btnContinueCheckout", site.Form(changes)))
    End Function

    ' Picks a value in an AutoPostBack list.
    Private Shared Function Pick(site As Site, list As String, value As String) As String
        ' Setting __EVENTTARGET to the list's full control name makes the server raise the list's
        ' change event as an AutoPostBack would; Fields keeps the "__" key unprefixed and prefixes
        ' the list name.
        Return site.PostBack(site.Form(list, value, "__EVENTTARGET", P & list))
    End Function

    ''' <summary>
    ''' The decoded texts of a select's options in page order, or an empty array when no select has
    ''' that name.
    ''' </summary>
    Private Shared Function Options(site As Site, list As String) As String()
        ' Singleline lets the lazy .*? span lines and stop at the first closing tag after the
        ' named select, so options of later selects are not picked up.
        Dim tag = Regex.Match(site.Html, "<select[^>]*name=""" & Regex.Escape(P & list) & """.*?</select>", RegexOptions.Singleline).Value
        Return Regex.Matches(tag, "<option[^>]*>([^<]*)</option>").Cast(Of Match).Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToArray()
    End Function

    ' The shipping choices offered: value ("key-price") by text.
    Private Shared Function Choices(site As Site) As Dictionary(Of String, String)
        ' Pairs each radio value with the label text that directly follows it; ToDictionary throws
        ' on two equal label texts. Example: the label "Ground Service - ($7.00)" maps to "3-7",
        ' the option key before the hyphen and the price after it.
        Return Regex.Matches(site.Html, "value=""([^""]*)""[^>]*/><label for=""[^""]*"">([^<]*)</label>").Cast(Of Match) _
            .ToDictionary(Function(m) WebUtility.HtmlDecode(m.Groups(2).Value), Function(m) m.Groups(1).Value)
    End Function

    ' A signed-in customer ("retail" or "dealer") with the items ("2 GK-4000") in the cart, who has
    ' clicked Checkout on the cart page and sees the billing and shipping form.
    Private Shared Function AtBilling(user As String, ParamArray items() As String) As Site
        ' Test accounts use the user name plus "123" as password, so "dealer" signs in with
        ' "dealer123".
        Dim site = SignedIn(user, user & "123")
        For Each item In items
            ' "2 GK-4000" splits into quantity 2 at index 0 and product code GK-4000 at index 1.
            CartTests.AddItem(site, item.Split(" "c)(1), CInt(item.Split(" "c)(0)))
        Next
        ' The cart page must be the current page so that PostBack posts its form and hidden fields
        ' with the Checkout click.
        site.GetPage("/ShoppingCart.aspx")
        site.PostBack(Click("CheckoutBtn", site.Form()))
        ' A URL other than the billing page means the cart page refused checkout and kept the
        ' visitor there.
        Assert.Contains("/SecureSSL/CheckoutBillingShipping.aspx", site.Url)
        Return site
    End Function

    Private Shared Function PayByCard(site As Site, number As String) As String
        ' Only the number varies between calls; type, name, expiry and security code stay fixed,
        ' so a refusal can be put down to the number.
        Return ContinueCheckout(site, "CCType", "5", "CCName", "Rita Racer", "CCNumber", number, "CCMonth", "12", "CCYear", "30", "CCCSCNumber", "123")
    End Function

    Private Shared Function OrderID(site As Site) As Integer
        Assert.Contains("/SecureSSL/CheckoutReceipt.aspx?OrderID=", site.Url)
        ' The order id is the text after the last "=", so this depends on OrderID being the URL's
        ' last parameter.
        Return CInt(site.Url.Split("="c).Last())
    End Function

    ' The mails written since the given time about the order: headers and decoded body.
    Private Shared Function OrderMails(since As Date, orderID As Integer) As List(Of String)
        ' The \b after the id keeps order 100 from matching a subject about order 1001.
        Return Site.MailsSince(since).Where(Function(m) Regex.IsMatch(m, "Subject: .*#:" & orderID & "\b")).Select(Function(m)
                   ' The body starts after the first blank line (CRLF CRLF, hence +4) and is
                   ' decoded as Base64 UTF-8; a mail with a body in any other encoding throws
                   ' here.
                   Dim body = m.Substring(m.IndexOf(vbCrLf & vbCrLf) + 4)
                   Return m.Substring(0, m.IndexOf(vbCrLf & vbCrLf)) & vbCrLf & Text.Encoding.UTF8.GetString(Convert.FromBase64String(body))
               End Function).ToList()
    End Function

    ' A whole checkout as the retail customer does it.
    <Fact>
    Public Sub RetailCustomerChecksOutFromCartToReceiptAndMails()
        ' One second of slack, since MailsSince compares file write times with >= and those times
        ' may be coarse.
        Dim start = Now.AddSeconds(-1)
        Dim site = AtBilling("retail", "2 GK-4000", "1 PS-4030")
        ' The cart id is read now, while the cookie still names this cart; placing the order drops
        ' it.
        Dim cartID = site.CartID()
        Dim filled = site.Form()
        ' The form arrives filled from the saved account; "1" and "49" are list values, compared
        ' as the form would post them.
        Assert.Equal({"Rita", "300 Oak Avenue", "Rita", "300 Oak Avenue", "1", "49", "53703"},
                     {"txtBillFirstName", "txtBillAddr1", "txtShipFirstName", "txtShipAddr1", "ddlShipCountryID", "cmbShipStateProvince", "txtShipPostalCode"}.Select(Function(id) filled(P & id)))

        ' The ampersand checks encoding: the review page must show it as &amp; in the address.
        ContinueCheckout(site, "txtBillAddr2", "Units 5 & 6", "txtShipAddr2", "Units 5 & 6")
        Assert.Contains("/SecureSSL/CheckoutShippingOptions.aspx", site.Url)
        Dim offered = Choices(site)
        Assert.Equal("3-7", offered("Ground Service - ($7.00)"))   ' subtotal 138.90, under 150
        ' Read from the page instead of fixed in the test, since the two-day price is not fixed
        ' here; Single also asserts exactly one such choice.
        Dim twoDay = offered.Single(Function(c) c.Key.StartsWith("Express 2-Day Service")).Value
        Assert.True(offered.Keys.Any(Function(k) k.StartsWith("Express 3-Day Service")) AndAlso offered.Keys.Any(Function(k) k.StartsWith("Overnight Service")))
        Assert.Matches("Estimated Ship Date: <span[^>]*>\d\d/\d\d/\d{4}<", site.Html)

        ContinueCheckout(site, "rblShippingOptions", twoDay, "chkShipComplete", "on")
        Assert.Contains("/SecureSSL/CheckoutReviewPayment.aspx", site.Url)
        ' After shipping options the cart's stored checkout step is 4, the review and payment
        ' step.
        Assert.Equal(4, New ShoppingCart().ReturnCartCheckoutStepID(cartID))
        ' The option value "key-price" gives the price after the hyphen, e.g. "2-14.24" gives
        ' 14.24.
        Dim shipCost = CDec(twoDay.Split("-"c)(1))
        ' Formatting with en-US keeps "$" and the decimal point whatever the machine culture is.
        For Each shown In {"Rita Racer", "300 Oak Avenue<br>Units 5 &amp; 6", "Madison, WI", "UPS 2nd Day Air", "$138.90", shipCost.ToString("C", Globalization.CultureInfo.GetCultureInfo("en-US"))}
            Assert.Contains(shown, site.Html)
        Next

        PayByCard(site, Visa)
        Dim order = OrderID(site)
        Assert.Contains("Thank you for shopping", site.Html)
        Assert.Contains("2 Each", site.Html)
        ' The analytics stand-in is loaded and pageTracker set up before the receipt's tracking calls.
        Assert.Matches("(?s)src=""/ga.js"".*var pageTracker = _gat._getTracker\(.*pageTracker._addTrans\(""" & order & """", site.Html)
        Dim details = New Orders().ReturnOrderDetails(order)
        Assert.Equal(3, details.CustomerID)
        Assert.Equal("Credit Card", details.PaymentMethodDesc)
        ' The grand total equals the subtotal plus the chosen shipping, so no other charge is
        ' added to this order.
        Assert.Equal(138.9D + shipCost, details.GrandTotal)
        ' Card number and security code are stored encrypted; decrypting them returns what
        ' PayByCard submitted.
        Assert.Equal(Visa, New Cryptography().RSADecrypt(CStr(Query("SELECT CCNumber FROM tblOrders WHERE OrderID = @V0", order))))
        Assert.Equal("123", New Cryptography().RSADecrypt(CStr(Query("SELECT CCCSCNo FROM tblOrders WHERE OrderID = @V0", order))))
        ' A placed order leaves the cart with validity 0; the review test sees 1 while the cart is
        ' still open.
        Assert.Equal(0, New ShoppingCart().ReturnCartValidity(cartID))

        Dim mails = OrderMails(start, order)
        ' Exactly two mails: the confirmation to the customer and the copy to sales.
        Assert.Equal(2, mails.Count)
        Assert.Contains(mails, Function(m) m.Contains("To: rita@racer.example") AndAlso m.Contains("Redline Parts Order Confirmation #:" & order) AndAlso m.Contains("GK-4000 - Head gasket"))
        Assert.Contains(mails, Function(m) m.Contains("From: orders@redline-parts.example") AndAlso m.Contains("To: sales@redline-group.example"))

        site.GetPage("/SecureSSL/CheckoutReceiptPrintable.aspx?OrderID=" & order)
        Assert.Contains("Rita Racer", site.Html)
        ' The printable receipt must not carry the tracking script that the receipt page has.
        Assert.DoesNotContain("pageTracker", site.Html)

        ' The order drops the cart's cookie, so the next add goes to a new cart the first time.
        CartTests.AddItem(site, "PS-4030", 1)
        ' The redirect URL holds the message form-encoded, with "+" for spaces.
        Assert.Contains("Product+Was+Added+To+Your+Cart.", site.Url)
        Assert.NotEqual(cartID, site.CartID())
        Assert.NotNull(CartTests.Line(site.CartID(), "PS-4030"))
    End Sub

    ' The dealer's locked form, a drop-ship address, the UPS ground quote and
    ' payment on open account.
    <Fact>
    Public Sub DealerDropShipsAndPaysOnOpenAccount()
        Dim start = Now.AddSeconds(-1)
        Dim site = AtBilling("dealer", "2 PS-4030")
        ' The PO number field is offered on the billing form for the dealer account.
        Assert.Contains(P & "txtPONumber", site.Html)
        Dim posted = site.Form()
        ' Locked billing inputs are rendered disabled, so Form leaves them out of what would be
        ' posted.
        Assert.False(posted.ContainsKey(P & "txtBillAddr1"))   ' locked
        Assert.False(posted.ContainsKey(P & "ddlBillCountryID") Or posted.ContainsKey(P & "cmbBillStateProvince"))
        ' The drop-ship entry is an option of the favourite ship addresses list, with its charge
        ' in the text.
        Assert.Contains("Enter Drop Ship Address ($10.00)", Options(site, "ddlShipFavAddr"))

        ' Picking "1" posts the list back and the page enables the ship fields while billing stays
        ' locked.
        Pick(site, "ddlShipFavAddr", "1")
        Assert.True(site.Form().ContainsKey(P & "txtShipAddr1"))
        Assert.False(site.Form().ContainsKey(P & "txtBillAddr1"))
        ' The same address pairs are posted twice, only the ship-to-billing box varies; state "13"
        ' comes back as "IL" on the order.
        Dim dropShip = {"txtPONumber", "PO-77", "txtShipFirstName", "Dana", "txtShipLastName", "Drop", "txtShipAddr1", "9 Drop Lane", "txtShipCity", "Chicago", "cmbShipStateProvince", "13", "txtShipPostalCode", "60601"}
        ContinueCheckout(site, dropShip.Concat({"chkShipToBilling", "on"}).ToArray())
        Assert.Contains("You have 'Ship Items To My Billing Address' checked", site.Message())
        ' A value of Nothing removes the box from the posted form, which is how an unticked
        ' checkbox is posted.
        ContinueCheckout(site, dropShip.Concat({"chkShipToBilling", Nothing}).ToArray())
        Assert.Contains("/SecureSSL/CheckoutShippingOptions.aspx", site.Url)

        Dim ground = Choices(site).Single(Function(c) c.Key.StartsWith("Ground Service")).Value
        Assert.True(CDec(ground.Split("-"c)(1)) > 0)   ' the UPS quote, not the flat retail charge
        ContinueCheckout(site, "rblShippingOptions", ground)
        ' The open account box is offered on the review page for this dealer, who then pays
        ' without a card.
        Assert.Contains(P & "chkOpenAccount", site.Html)

        ContinueCheckout(site, "chkOpenAccount", "on")
        Dim order = OrderID(site)
        Assert.Contains("Open Account", site.Html)
        Dim details = New Orders().ReturnOrderDetails(order)
        ' PaymentMethodID is compared as text so one array can hold all four values.
        Assert.Equal({"2", "PO-77", "9 Drop Lane", "IL"}, {CStr(details.PaymentMethodID), details.PONumber, details.ShipAddressLine1, details.ShipStateProvinceAbbr})
        Assert.Equal(CDec(ground.Split("-"c)(1)), details.ShipCost)
        ' With no card given, the card column holds an empty string.
        Assert.Equal("", CStr(Query("SELECT CCNumber FROM tblOrders WHERE OrderID = @V0", order)))
        Assert.Contains(OrderMails(start, order), Function(m) m.Contains("For PO#:PO-77"))
    End Sub

    ''' <summary>
    ''' Each case changes one field of an otherwise valid prefilled form, so the message belongs to
    ''' that field alone; the stored step must stay at billing.
    ''' </summary>
    <Theory>
    <InlineData("txtBillEmail", "", "All items with bold text need to be entered.")>
    <InlineData("txtShipAddr1", "1 Other Street", "Billing And Shipping Information MUST Match For ALL New Online Accounts.")>
    Public Sub BillingAndShippingRefusesWithItsMessage(field As String, value As String, expected As String)
        Dim site = AtBilling("retail", "1 GK-4000")
        ContinueCheckout(site, field, value)
        Assert.Contains("/SecureSSL/CheckoutBillingShipping.aspx", site.Url)
        Assert.Contains(expected, site.Message())
        Assert.Equal(SolleVel.BaseClasses.Common.CheckoutSteps.BillingShippingInfo, New ShoppingCart().ReturnCartCheckoutStepID(site.CartID()))
    End Sub

    ' The form refuses a ship country above 5; a cart that holds one all the same (saved
    ' from the account) gets only the international choices.
    <Fact>
    Public Sub ShippingAbroadIsRefusedAndGetsOnlyInternationalChoices()
        Dim site = AtBilling("retail", "1 GK-4000")
        ' Changing the billing country also sets the ship country, as the country theory checks,
        ' so one pick is enough.
        Pick(site, "ddlBillCountryID", "6")
        ContinueCheckout(site)
        Assert.Contains("International shipping cannot be processed from the website.", site.Message())
        Assert.Equal(SolleVel.BaseClasses.Common.CheckoutSteps.BillingShippingInfo, New ShoppingCart().ReturnCartCheckoutStepID(site.CartID()))

        ' Reloading restores the valid form from the account, so this Continue reaches shipping;
        ' the database update then sets the country the form refused.
        site.GetPage("/SecureSSL/CheckoutBillingShipping.aspx")
        ContinueCheckout(site)
        Query("UPDATE tblCarts SET ShipCountryID = 6 WHERE CartID = @V0", site.CartID())
        site.GetPage("/SecureSSL/CheckoutShippingOptions.aspx")
        Assert.Contains("International Shipping", site.Html)
        ' Only three international choices, all priced 0.00, listed in page order.
        Assert.Equal({"17-0.00", "18-0.00", "21-0.00"}, Choices(site).Values)
        ' Option 21 is preselected; the pattern accepts checked before or after value.
        Assert.Matches("checked=""checked"" value=""21-0.00""|value=""21-0.00""[^>]*checked", site.Html)
    End Sub

    ''' <summary>
    ''' The first option is always the placeholder; with Nothing as member, the placeholder is the
    ''' only option.
    ''' </summary>
    <Theory>
    <InlineData("2", "---Select Province---", "Ontario")>
    <InlineData("1", "---Select State---", "Wisconsin")>
    <InlineData("6", "---Not Applicable---", Nothing)>
    Public Sub CountryChangeRebuildsBothStateLists(country As String, first As String, member As String)
        Dim site = AtBilling("retail", "1 GK-4000")
        Pick(site, "ddlBillCountryID", country)
        Assert.Equal(country, site.Form()(P & "ddlShipCountryID"))
        For Each list In {"cmbBillStateProvince", "cmbShipStateProvince"}
            Dim states = Options(site, list)
            Assert.Equal(first, states(0))
            If member Is Nothing Then Assert.Single(states) Else Assert.Contains(member, states)
        Next
    End Sub

    ''' <summary>
    ''' Each case posts a state for both lists, picks one option by key and ticks the named boxes;
    ''' the page must stay on shipping options with the step unchanged.
    ''' </summary>
    <Theory>
    <InlineData("49", "1", "chkOvernightSat chkOvernightAM", "Saturday Delivery and Early AM service cannot both be selected.")>
    <InlineData("49", "8", "chkOvernightSat", "Saturday and Early AM services are only avaliable with Overnight Shipping.")>
    <InlineData("49", "1", "chkOvernightAM chkCollectAccount", "Saturday and Early AM services cannot be used with a collect shipping account.")>
    <InlineData("2", "3", "", "Ground Service Not Avaliable, Please Choose 2-Day Service.")>
    Public Sub ShippingOptionsRefuseWithTheirMessage(state As String, key As String, boxes As String, expected As String)
        Dim site = AtBilling("retail", "1 GK-4000")
        ContinueCheckout(site, "cmbBillStateProvince", state, "cmbShipStateProvince", state)
        ' Matching on key plus "-" keeps key "1" from picking a value such as "17-0.00".
        Dim choice = Choices(site).Values.First(Function(v) v.StartsWith(key & "-"))
        Dim changes As New List(Of String) From {"rblShippingOptions", choice}
        ' RemoveEmptyEntries makes an empty boxes string tick nothing.
        For Each box In boxes.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            changes.AddRange({box, "on"})
        Next
        ContinueCheckout(site, changes.ToArray())
        Assert.Contains("/SecureSSL/CheckoutShippingOptions.aspx", site.Url)
        Assert.Contains(expected, site.Message())
        Assert.Equal(SolleVel.BaseClasses.Common.CheckoutSteps.Shipping, New ShoppingCart().ReturnCartCheckoutStepID(site.CartID()))
    End Sub

    ' Canada gets the ship-cost grid with the surcharge (UPS is not asked about a light cart),
    ' the currency note, and its provincial tax on the receipt.
    <Fact>
    Public Sub CanadianOrderShowsTheCurrencyNoteAndProvincialTax()
        Dim site = AtBilling("retail", "1 GK-4000")
        Pick(site, "ddlBillCountryID", "2")
        ' Province 60 is set on both lists and both postal codes, since the billing and shipping
        ' form refuses different addresses for a new online account.
        ContinueCheckout(site, "cmbBillStateProvince", "60", "cmbShipStateProvince", "60", "txtBillPostalCode", "M5V 2T6", "txtShipPostalCode", "M5V 2T6")
        Assert.Equal("2-14.24", Choices(site)("Express 3-Day Service - ($14.24)"))   ' 12.95 x 1.10
        ' "3-7" is posted directly instead of being read with Choices.
        ContinueCheckout(site, "rblShippingOptions", "3-7")
        Assert.Contains("will be converted to Canadian", site.Html)
        PayByCard(site, Visa)
        OrderID(site)
        Assert.Contains("HST:$3.24", site.Html)   ' 13% of 24.95
        ' The provincial tax line takes the place of the plain tax label.
        Assert.DoesNotContain("lblTaxAmount", site.Html)
    End Sub

    <Fact>
    Public Sub ReviewRefusesABadCardAndATotalBelowZero()
        Dim site = AtBilling("retail", "1 GK-4000")
        ContinueCheckout(site)
        ContinueCheckout(site, "rblShippingOptions", "3-7")
        ' Both refused numbers give the same message, and the cart stays open with validity 1.
        PayByCard(site, "4111111111111112")
        Assert.Equal("Invalid Credit Card Information (Verify Numbers and Card Type)", site.Message())
        PayByCard(site, "1111111111111111")
        Assert.Equal("Invalid Credit Card Information (Verify Numbers and Card Type)", site.Message())
        Assert.Equal(1, New ShoppingCart().ReturnCartValidity(site.CartID()))

        ' ON CONFLICT DO NOTHING lets the insert run again on a database that already has the
        ' coupon.
        Query("INSERT INTO tblCoupons (CouponID, CouponName, CouponAmount) VALUES (@V0, @V1, @V2) ON CONFLICT DO NOTHING", "TAKE100", "$100 off", 100D)
        ' $100 off exceeds the 24.95 item price, so the total falls below zero.
        CartTests.Add(site, New Dictionary(Of String, String) From {{"CouponIDText", "TAKE100"}})
        site.GetPage("/SecureSSL/CheckoutReviewPayment.aspx")
        Assert.Contains("You Cannot Complete An Order With A Cart Total Less Then $0.00", site.Message())
        ' With a total below zero the Continue button is not rendered at all.
        Assert.DoesNotContain(P & "btnContinueCheckout", site.Html)
    End Sub

    ' The pages send a visitor who is not signed in, or a cart not at their step, back
    ' to the cart with its message.
    <Theory>
    <InlineData("CheckoutBillingShipping.aspx", False, "Error Verifying User Login")>
    <InlineData("CheckoutReviewPayment.aspx", True, "Begin checkout from shopping cart")>
    Public Sub CheckoutPagesSendBackToTheCart(page As String, asCustomer As Boolean, expected As String)
        ' A visitor who is not signed in fails the login check; a signed-in customer who jumps to
        ' review fails the step check.
        Dim site = If(asCustomer, SignedIn("retail", "retail123"), CartTests.Visitor())
        CartTests.AddItem(site, "GK-4000", 1)
        site.GetPage("/SecureSSL/" & page)
        Assert.Contains("/ShoppingCart.aspx?CartItemAdded=", site.Url)
        ' The message travels in the redirect URL, so it is compared after URL-decoding.
        Assert.Contains(expected, WebUtility.UrlDecode(site.Url))
    End Sub

    <Theory>
    <InlineData("CheckoutReceipt.aspx")>
    <InlineData("CheckoutReceiptPrintable.aspx")>
    Public Sub ReceiptIsShownToItsCustomerOnly(page As String)
        Dim site = SignedIn("retail", "retail123")
        ' Order 1001 belongs to the retail customer; OrderReview=1 shows the receipt without the
        ' thank-you text.
        site.GetPage("/SecureSSL/" & page & "?OrderID=1001&OrderReview=1")
        Assert.Contains("Rita Racer", site.Html)
        Assert.Contains("$89.00", site.Html)
        Assert.DoesNotContain("Thank you for shopping", site.Html)

        ' Another customer asking for the same order is sent to the error page and sees none of
        ' its contents.
        site = SignedIn("dealer", "dealer123")
        site.GetPage("/SecureSSL/" & page & "?OrderID=1001")
        Assert.Contains("DefaultError.aspx", site.Url)
        Assert.DoesNotContain("Rita Racer", site.Html)
    End Sub

    ' The quote under the shipping options, with UPS played by a listener: the UPS-rated lines go as
    ' packages of at most 50 lb and the rest of the sales amount to the grid; an error answer leaves the
    ' grid alone, for the whole amount.
    <Theory>
    <InlineData(False, 17.95, 34.95, 51.95, 73.95)>
    <InlineData(True, 24.95, 39.95, 54.95, 79.95)>
    Public Sub QuoteSendsFiftyPoundPackagesToUPSAndFallsBackOnTheGrid(upsFails As Boolean, ground As Double, threeDay As Double, twoDay As Double, overnight As Double)
        Dim cart As New ShoppingCart
        Dim cartID = cart.InsertCartID()
        ' 100 × 1.2 lb = 120 lb, sent as packages of 50, 50 and 20 lb.
        cart.InsertCartItem(cartID, "PS-4030", 100, 1)   ' 1.2 lb each: 120 lb, rated by UPS
        cart.InsertCartItem(cartID, "GK-4000", 1, 1)     ' 0.5 lb: 24.95 priced by the grid
        cart.UpdateCartTotals(cartID)

        ' Port 0 lets the system pick a free port; the probe stops at once so HttpListener can
        ' bind that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/ups/"
        probe.Stop()
        Dim config = IO.Path.GetTempFileName()
        IO.File.WriteAllText(config, "<configuration><appSettings><add key=""ConnectionString"" value=""" & System.Configuration.ConfigurationManager.AppSettings("ConnectionString") &
            """ /><add key=""UPSRatesNServiceURL"" value=""" & url & """ /><add key=""ShipSurchargePct"" value=""1.10"" /></appSettings></configuration>")
        ' The settings are read in the new domain, so its configuration file points the rates URL
        ' at the listener without changing the test's own configuration.
        Dim domain = AppDomain.CreateDomain("UPS quote", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config})

        ' Either a failed response (status 0 with an error) or a successful one with four rated
        ' shipments, each a service code and its charge.
        Dim answer = "<RatingServiceSelectionResponse><Response><ResponseStatusCode>" & If(upsFails, "0</ResponseStatusCode><Error><ErrorSeverity>Hard</ErrorSeverity><ErrorCode>111210</ErrorCode><ErrorDescription>Unavailable</ErrorDescription></Error></Response>",
            "1</ResponseStatusCode></Response>" & String.Concat({"03|10.00", "12|20.00", "02|30.00", "13|40.00"}.Select(Function(r) "<RatedShipment><Service><Code>" & r.Split("|"c)(0) & "</Code></Service><TotalCharges><MonetaryValue>" & r.Split("|"c)(1) & "</MonetaryValue></TotalCharges></RatedShipment>"))) & "</RatingServiceSelectionResponse>"
        Dim request As String = Nothing
        Dim quote As Double()
        Using listener As New HttpListener
            listener.Prefixes.Add(url)
            listener.Start()
            ' Serves exactly one request, keeps its body for the weight check and answers with the
            ' prepared XML.
            Dim serving = Threading.Tasks.Task.Run(Sub()
                                                       Dim context = listener.GetContext()
                                                       request = New IO.StreamReader(context.Request.InputStream).ReadToEnd()
                                                       Dim bytes = Text.Encoding.UTF8.GetBytes(answer)
                                                       context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                                                       context.Response.Close()
                                                   End Sub)
            ' The Quoter is created in the new domain and used through a proxy, so Quote runs
            ' there with that domain's settings.
            quote = CType(domain.CreateInstanceAndUnwrap(GetType(Quoter).Assembly.FullName, GetType(Quoter).FullName), Quoter).Quote(cartID, 8924.95)
            ' Waits up to five seconds so that request is set before the listener is disposed.
            serving.Wait(5000)
        End Using
        AppDomain.Unload(domain)
        Assert.Equal({50D, 50D, 20D}, Regex.Matches(request, "<Weight>([^<]*)</Weight>").Cast(Of Match).Select(Function(m) CDec(m.Groups(1).Value)))
        ' Rounding to two places lets the doubles compare equal to the prices given in the
        ' InlineData.
        Assert.Equal({ground, threeDay, twoDay, overnight}, quote.Select(Function(d) Math.Round(d, 2)))
    End Sub

    ' Quotes in the application domain given the test's settings (UPS at the listener).
    Public Class Quoter
        Inherits MarshalByRefObject

        Public Function Quote(cartID As Integer, salesAmount As Double) As Double()
            ' Runs inside the quote domain; ship state and the two postal codes are fixed, and the
            ' cart's lines are read from the database by cart id.
            Dim prices = New Shipping().ReturnTotalShipQuote(cartID, salesAmount, New ShoppingCart().ReturnCartItemsWRTQ(cartID), "WI", "53151", "53703", False)
            ' The order ground, three-day, two-day, next-day matches the InlineData parameters.
            Return {prices.UPSGrnd, prices.UPS3Day, prices.UPS2Day, prices.UPSNextDay}
        End Function
    End Class

End Class
