''' <summary>
''' The cart pages over HTTP (AddToCart, AddtoCart2, ShoppingCart): adding items, coupons and rows,
''' quotes, the cart list, dealer prices from the MAS500 stand-in, update, lost sale and checkout.
''' </summary>
Public Class CartTests

    Private Const NotPriced As String = "VS-1100"   ' in the catalog, unknown to the ERP

    ' A visitor whose cart cookie is set.
    Friend Shared Function Visitor() As Site
        Dim site As New Site
        site.GetPage("/ShoppingCart.aspx")
        Return site
    End Function

    ' Posts to AddToCart as a form does and opens the page its script opens (or it redirects to).
    Friend Shared Function Add(site As Site, fields As Dictionary(Of String, String)) As String
        Dim answer = site.Post("/AddToCart.aspx", fields)
        ' When the answer holds a window.open(...,'_parent') script, the page it names is opened
        ' with a leading slash. Without a script, the page the browser holds after the post is
        ' returned.
        Dim script = Text.RegularExpressions.Regex.Match(answer, "window\.open\('([^']*)','_parent'\)")
        If script.Success Then site.GetPage("/" & script.Groups(1).Value)
        Return site.Html
    End Function

    Friend Shared Function AddItem(site As Site, itemID As String, quantity As Integer, Optional unitOption As Integer = 1) As String
        Return Add(site, New Dictionary(Of String, String) From {
            {"ItemIDText", itemID}, {"QuantityText", CStr(quantity)}, {"UnitOption", CStr(unitOption)}})
    End Function

    Friend Shared Function Line(cartID As Integer, itemID As String) As DataRow
        ' ItemID is compared after trimming, so padded values still match. Gives Nothing when the
        ' cart has no such line.
        Return Lines(cartID).Rows.Cast(Of DataRow).FirstOrDefault(Function(r) CStr(r("ItemID")).Trim = itemID)
    End Function

    ' The name prefix of the grid row showing the item, e.g. "ctl00$ContentPlaceHolder$MyList$ctl02$".
    Private Shared Function Row(html As String, itemID As String) As String
        ' Turns the client id of the row's ItemID label into its name prefix by changing every _
        ' to $. Gives an empty string when the item is not listed.
        Return Text.RegularExpressions.Regex.Match(html, "id=""(ctl00_ContentPlaceHolder_MyList_ctl\d+_)ItemID"">" & itemID & "<").Groups(1).Value.Replace("_", "$")
    End Function

    <Fact>
    Public Sub AddingAnItemOpensTheCartWithIt()
        Dim site = Visitor()
        Dim html = AddItem(site, "GK-4000", 2)
        Assert.Contains("Product Was Added To Your Cart.", html)
        Assert.Contains(">GK-4000<", html)
        ' 2 × 24.95 = 49.90.
        Assert.Contains("$49.90", html)
        Assert.Equal(2, CInt(Line(site.CartID(), "GK-4000")("Quantity")))
    End Sub

    <Theory>
    <InlineData("GK-4000", 3, "Item Sold In Singles Only.")>
    <InlineData("RA-1550L", 1, "Item Sold In Left, Right Or Set Only.")>
    <InlineData("PS-4030", 4, "Item Sold In Single Or Set Only.")>
    <InlineData("NO-SUCH-ITEM", 1, "Product Not Found.")>
    <InlineData("PK-3800", 1, "Product Not Found.")>
    Public Sub AnItemTheCartRefusesShowsWhy(itemID As String, unitOption As Integer, message As String)
        Dim site = Visitor()
        Dim html = AddItem(site, itemID, 1, unitOption)
        ' Unit option 3 is refused for GK-4000, option 4 for PS-4030, and PK-3800 counts as not
        ' found. In every case the cart stays empty.
        Assert.Contains(message, html)
        Assert.Equal(0, Lines(site.CartID()).Rows.Count)
    End Sub

    <Theory>
    <InlineData("save10", "Coupon Was Added To Your Cart.", 1)>
    <InlineData("FALL2019", "The Coupon Code You Entered Is Not Valid.", 0)>
    Public Sub ACouponCodeIsAddedOrRefused(code As String, message As String, lineCount As Integer)
        Dim site = Visitor()
        AddItem(site, "GK-4000", 1)
        ' A coupon goes through the same AddToCart post with only CouponIDText, and the lower-case
        ' save10 is accepted.
        Dim html = Add(site, New Dictionary(Of String, String) From {{"CouponIDText", code}})
        Assert.Contains(message, html)
        ' An accepted coupon shows as a line with a negative price, here -$10.00, and gets no
        ' expected date.
        Assert.Equal(lineCount, Lines(site.CartID()).Select("Price < 0").Length)
        If lineCount = 1 Then Assert.Contains("-$10.00", html)
        Assert.DoesNotContain("Date Expected", html)
    End Sub

    <Fact>
    Public Sub TheBulkFormAddsEachFilledRowAndListsTheFailures()
        Dim site = Visitor()
        ' txtMultipleAddToCart switches to the bulk form. Its rows are numbered, and row 9 is
        ' still read although rows 6 to 8 are missing.
        Dim html = Add(site, New Dictionary(Of String, String) From {
            {"txtMultipleAddToCart", "1"},
            {"ItemIDText1", "GK-4000"}, {"QuantityText1", "3"},
            {"ItemIDText2", "PS-4030"}, {"QuantityText2", "1"},
            {"ItemIDText3", "NO-SUCH-ITEM"}, {"QuantityText3", "2"},
            {"ItemIDText4", "RA-1550L"}, {"QuantityText4", "0"},
            {"ItemIDText5", "PK-3800"}, {"QuantityText5", "1"},
            {"ItemIDText9", "WP-0927"}, {"QuantityText9", "1"}})
        ' Failures are listed in row order, each followed by a comma. RA-1550L with quantity 0 is
        ' neither added nor listed.
        Assert.Contains("Problem Adding: NO-SUCH-ITEM,PK-3800,", html)
        Dim items = Lines(site.CartID())
        Assert.Equal({"GK-4000", "PS-4030", "WP-0927"}, items.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ItemID"))).OrderBy(Function(s) s).ToArray())
        ' The bulk form gives PS-4030 unit option 2.
        Assert.Equal(2, CInt(items.Select("ItemID = 'PS-4030'")(0)("UnitOption")))

        html = Add(site, New Dictionary(Of String, String) From {{"txtMultipleAddToCart", "1"}, {"ItemIDText1", "RA-1550L"}, {"QuantityText1", "1"}})
        ' A bulk post in which every row is added gets the plural message.
        Assert.Contains("Products Were Added To Your Cart", html)
    End Sub

    <Fact>
    Public Sub QuickAddSuggestsActivePartNumbersAndAddsTheChosenOne()
        Dim site = Visitor()
        ' Calls the page method as a JSON POST. The lower-case prefix p still finds PS-4030, while
        ' PK-3800 is not suggested.
        Dim json = site.Send("/AddtoCart2.aspx/GetItems", "application/json; charset=utf-8", "{""prefix"":""p""}")
        Assert.Contains("""PS-4030""", json)
        Assert.DoesNotContain("PK-3800", json)

        site.GetPage("/AddtoCart2.aspx")
        Dim fields As New Dictionary(Of String, String)
        ' Collects the hidden fields, view state and __PREVIOUSPAGE among them, so the post to
        ' AddToCart.aspx matches the cross-page post the page makes.
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(site.Html, "<input type=""hidden"" name=""([^""]*)"" id=""[^""]*"" value=""([^""]*)""")
            fields(m.Groups(1).Value) = Net.WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        Assert.Equal("/AddtoCart2.aspx", fields("__PREVIOUSPAGE"))
        fields("ItemIDText") = "PS-4030"
        ' btnSearch is an image button, so its click is sent as .x and .y coordinates.
        fields("btnSearch.x") = "4"
        fields("btnSearch.y") = "4"
        Assert.Contains("Product Was Added To Your Cart.", Add(site, fields))
        Assert.Equal(1, CInt(Line(site.CartID(), "PS-4030")("Quantity")))
    End Sub

    <Fact>
    Public Sub TheQuoteImageShowsAQuoteAndFillsTheBuyForm()
        Dim site = Visitor()
        Dim html = Add(site, New Dictionary(Of String, String) From {
            {"ItemIDText", "PS-4030"}, {"QuantityText", "3"}, {"UnitOption", "2"}, {"bQuote.x", "2"}, {"bQuote.y", "2"}})
        Assert.Contains("QuoteItem=PS-4030&QuoteQTY=3&QuoteUnitOption=2", site.Url)
        Assert.Contains("Forged piston, 4.030 in bore", html)
        Assert.Contains("$712.00", html)
        ' 3 sets at 712.00 = 2,136.00.
        Assert.Contains("$2,136.00", html)
        Assert.Contains("DashYellowLight", html)   ' 2 sets in stock, 3 asked
        Assert.Contains("document.Buy.ItemIDText.value = 'PS-4030';document.Buy.QuantityText.value = '3';", html)
        Assert.Contains("<form name=""Buy"" action=""/AddToCart.aspx""", html)
        ' A quote adds nothing to the cart.
        Assert.Equal(0, Lines(site.CartID()).Rows.Count)

        ' An unknown item in the quote query gives the not-found message.
        site.GetPage("/ShoppingCart.aspx?QuoteItem=NO-SUCH-ITEM&QuoteQTY=1&QuoteUnitOption=1")
        Assert.Contains("Product Not Found.", site.Html)
    End Sub

    <Fact>
    Public Sub AnApprovedDealersQuoteIsPricedByTheERP()
        Dim site = SignedIn("dealer", "dealer123")
        Dim html = site.GetPage("/ShoppingCart.aspx?QuoteItem=GK-4000&QuoteQTY=2&QuoteUnitOption=1")
        ' list 24.95 less the dealer's 30 % (in whole cents): 17.46, crossed-out list price
        Assert.Matches("\$17\.46<div style='COLOR: red; TEXT-DECORATION: line-through'>\$24\.95", html)
        ' The line total is 2 × 17.46 = 34.92, taken from the rounded unit price, not 49.90 less
        ' 30 % (34.93).
        Assert.Matches("\$34\.92<div style='COLOR: red; TEXT-DECORATION: line-through'>\$49\.90", html)
    End Sub

    <Fact>
    Public Sub TheCartListsStockDatesAndTotals()
        Dim site = Visitor()
        AddItem(site, "GK-4000", 2)
        AddItem(site, "WP-0927", 1)
        Dim html = site.GetPage("/ShoppingCart.aspx")
        ' Today plus 21 days, written M/d/yyyy without leading zeros.
        Dim expected = Date.Today.AddDays(21).ToString("M/d/yyyy", Globalization.CultureInfo.InvariantCulture)
        Assert.Contains("Date Expected : " & expected, html)
        ' GK-4000 is in stock, so it shows a green light and an empty date box. WP-0927 is not, so
        ' it shows a red light and its expected date.
        Assert.Matches("DashGreenLight.gif"" />\s*<div id=""[^""]*""></div>\s*</td><td>\s*<span id=""[^""]*ItemID"">GK-4000<", html)
        Assert.Matches("DashRedLight.gif"" />\s*<div id=""[^""]*""><Font color='Red''>Date Expected : [^<]*</font></div>\s*</td><td>\s*<span id=""[^""]*ItemID"">WP-0927<", html)
        Assert.Contains("Item Total:", html)
        Assert.Contains("$68.40", html)   ' 2 x 24.95 + 18.50
        ' No image may have an empty src. Every image shown must load with status 200 at its own
        ' URL, which rules out a redirect.
        Assert.DoesNotContain("src=""""", html)
        For Each image In Text.RegularExpressions.Regex.Matches(html, "src=""(/[^""]+)""").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value)
            Dim fetched As New Site
            fetched.GetPage(image)
            Assert.Equal({"200", Site.Root & image}, {CStr(fetched.Status), fetched.Url})
        Next
    End Sub

    <Fact>
    Public Sub ANewVisitorGetsANewEmptyCart()
        Dim first = Visitor()
        Dim second = Visitor()
        ' Each first visit makes its own cart, and that cart starts empty.
        Assert.NotEqual(first.CartID(), second.CartID())
        Assert.Contains("There are currently no items in your shopping cart.", second.Html)
    End Sub

    <Fact>
    Public Sub ABadCartCookieIsClearedWithItsMessage()
        Dim site As New Site
        ' The cookie names cart 999999 before the site has set any cart cookie of its own.
        site.Cookies.Add(New Uri(Site.Root), New Net.Cookie("JE_CartID", "999999"))
        Dim html = AddItem(site, "GK-4000", 1)
        Assert.Contains("Invalid Cart ID", html)
        Assert.Contains("A problem was detected with your shopping cart", html)
        ' The site reports the bad cart and deletes the cookie.
        Assert.Null(site.Cookies.GetCookies(New Uri(Site.Root))("JE_CartID"))
    End Sub

    <Fact>
    Public Sub ADealersLinesAreRepricedByMAS500AndUnpricedLinesRemoved()
        Dim site = SignedIn("dealer", "dealer123")
        AddItem(site, "GK-4000", 2)
        AddItem(site, "PS-4030", 1, 2)
        ' The ERP has no price: AddToCart says so and adds nothing. A line without a MAS500 price that is
        ' in the cart all the same goes when the cart is shown.
        Assert.Contains("Product+Not+Found.", site.Post("/AddToCart.aspx", New Dictionary(Of String, String) From {{"ItemIDText", NotPriced}}))
        Dim cartID = site.CartID()
        Assert.Null(Line(cartID, NotPriced))
        ' Puts the line in straight through ShoppingCart, past the AddToCart check.
        Call New ShoppingCart().InsertCartItem(cartID, NotPriced, 1, 1)

        Dim html = site.GetPage("/ShoppingCart.aspx")
        ' Showing the cart removes the unpriced line.
        Assert.Null(Line(cartID, NotPriced))
        Assert.DoesNotContain(">" & NotPriced & "<", html)
        Assert.Equal(17.46D, CDec(Line(cartID, "GK-4000")("Price")))   ' 24.95 less 30 %
        Assert.Equal(498.4D, CDec(Line(cartID, "PS-4030")("Price")))   ' a set of 8 at 62.30, as the quote prices it
        Assert.Matches("\$17\.46<div style='COLOR: red; TEXT-DECORATION: line-through'>\$24\.95", html)
        Assert.Equal(200101, New Customers().ReturnCustomerDetails(2).MASCustomerKey)   ' looked up once, kept
    End Sub

    <Fact>
    Public Sub UpdateChangesQuantitiesAndUnits()
        Dim site = Visitor()
        AddItem(site, "GK-4000", 1)
        AddItem(site, "RA-1550L", 1, 2)
        site.GetPage("/ShoppingCart.aspx")
        ' Changes GK-4000's quantity to 4 and RA-1550L's unit option to 3 in one update. That
        ' gives 4 × 24.95 = 99.80, and option 3 shows as Left.
        Dim html = site.PostBack(Click("UpdateBtn", site.Form(Row(site.Html, "GK-4000") & "Quantity", "4", Row(site.Html, "RA-1550L") & "UnitOption", "3")))
        Dim cartID = site.CartID()
        Assert.Equal(4, CInt(Line(cartID, "GK-4000")("Quantity")))
        Assert.Equal(3, CInt(Line(cartID, "RA-1550L")("UnitOption")))
        Assert.Contains("$99.80", html)
        Assert.Matches("<option selected=""selected"" value=""3"">Left</option>", html)
    End Sub

    <Theory>
    <InlineData("0")>
    <InlineData("two")>
    Public Sub UpdateRemovesALineWithoutAPositiveQuantity(quantity As String)
        Dim site = Visitor()
        AddItem(site, "GK-4000", 1)
        AddItem(site, "WP-0927", 1)
        site.GetPage("/ShoppingCart.aspx")
        ' Both 0 and a non-number remove the GK-4000 line, while WP-0927, which is not edited,
        ' stays.
        site.PostBack(Click("UpdateBtn", site.Form(Row(site.Html, "GK-4000") & "Quantity", quantity)))
        Assert.Null(Line(site.CartID(), "GK-4000"))
        Assert.NotNull(Line(site.CartID(), "WP-0927"))
    End Sub

    <Fact>
    Public Sub TheLostSaleButtonRecordsALostSale()
        Dim site = Visitor()
        AddItem(site, "RA-1550L", 5, 2)   ' 3 sets in stock
        site.GetPage("/ShoppingCart.aspx")
        ' btnLostSale is a plain button in the row, posted by name without Click.
        Dim html = site.PostBack(site.Form(Row(site.Html, "RA-1550L") & "btnLostSale", "Lost Sale"))
        Assert.Contains("Thank you for helping us serve you better.", html)
        ' Reads this cart's stored lost sale back as one text made of the item, the quantity and
        ' ItemPlacedID, with the cart id bound to @V0.
        Assert.Equal("RA-1550L 5 P", CStr(Query("SELECT ItemID + ' ' + Quantity::text + ' ' + ItemPlacedID FROM tblLostSales WHERE CartID = @V0", site.CartID())))
    End Sub

    <Fact>
    Public Sub CheckoutSavesTheQuantitiesAndGoesToBillingAndShipping()
        Dim site = SignedIn("retail", "retail123")
        AddItem(site, "GK-4000", 1)
        site.GetPage("/ShoppingCart.aspx")
        ' The quantity edited in the same post is saved before checkout moves on.
        site.PostBack(Click("CheckoutBtn", site.Form(Row(site.Html, "GK-4000") & "Quantity", "3")))
        ' The URL is decoded so the page name is found even inside an encoded query string.
        Assert.Contains("CheckoutBillingShipping.aspx", Net.WebUtility.UrlDecode(site.Url))
        Dim cartID = site.CartID()
        ' Checkout records the BillingShippingInfo step on the cart.
        Assert.Equal(SolleVel.BaseClasses.Common.CheckoutSteps.BillingShippingInfo, New ShoppingCart().ReturnCartCheckoutStepID(cartID))
        Assert.Equal(3, CInt(Line(cartID, "GK-4000")("Quantity")))
    End Sub

    <Fact>
    Public Sub AnEmptyCartCannotCheckOut()
        Dim site = Visitor()
        AddItem(site, "GK-4000", 1)
        site.GetPage("/ShoppingCart.aspx")
        Dim cartID = site.CartID()
        ' The line is deleted behind the page, so the form still lists it when Checkout is
        ' clicked.
        Call New ShoppingCart().DeleteCartItem(cartID, CInt(Line(cartID, "GK-4000")("CartItemID")))   ' emptied elsewhere
        Dim html = site.PostBack(Click("CheckoutBtn", site.Form()))
        Assert.Contains("You can't proceed to the Check Out page with an empty cart.", html)
        ' The step stays 0 because checkout never started.
        Assert.Equal(0, New ShoppingCart().ReturnCartCheckoutStepID(cartID))
    End Sub

End Class

''' <summary>
''' DisableParallelization keeps this collection from running alongside any other, because stopping
''' MAS500 would break the dealer prices other tests check.
''' </summary>
<CollectionDefinition("MAS500 stopped", DisableParallelization:=True)>
Public Class Mas500StoppedCollection
End Class

''' <summary>
''' The cart while the MAS500 stand-in does not answer (it is stopped and started again).
''' </summary>
<Collection("MAS500 stopped")>
Public Class DealerPricingOutageTests

    <Fact>
    Public Sub WhenMAS500DoesNotAnswerTheCartSaysSoAndTheERPAdminsGetAMail()
        Dim site = SignedIn("dealer", "dealer123")
        CartTests.AddItem(site, "GK-4000", 1)
        Dim pidFile = "/tmp/zenmevo/mas500.pid"
        Dim mas500 = Diagnostics.Process.GetProcessById(CInt(IO.File.ReadAllText(pidFile).Trim()))
        mas500.Kill()
        mas500.WaitForExit()
        Dim since = Date.Now.AddSeconds(-1)
        Try
            ' The cart is shown while MAS500 is down: it must warn, still list the line and mail
            ' the ERP admins.
            Dim html = site.GetPage("/ShoppingCart.aspx")
            Assert.Contains("Could not return dealer pricing.", html)
            Assert.Contains(">GK-4000<", html)
            Dim mail = Site.MailsSince(since).Single(Function(m) m.Contains("ERROR - Dealer Pricing Web Service Did Not Return Results."))
            Assert.Contains("erp-admins@shop.example", mail)
        Finally
            ' Starts MAS500 again through its run script, found relative to the test output
            ' folder, and waits for the script. This runs even when an assertion failed, so later
            ' tests find MAS500 running.
            Dim restart = Diagnostics.Process.Start("bash", IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../stubs/MAS500/run.sh")))
            restart.WaitForExit()
        End Try
    End Sub

End Class
