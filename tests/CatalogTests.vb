' End-to-end checks of the catalog, search, product and add-to-cart pages, run over HTTP against
' the seed data. Every test builds its own Site, which fetches pages, posts plain forms and
' postbacks, and exposes the last URL, the HTML and the text of labels such as lblError. State
' therefore carries only between the calls inside one test, which is why a postback test first
' opens the page it posts back to. Theories vary the grid type, the tab type, the ring and pin
' inputs and the product ids. Markup is checked with literal fragments and regular expressions,
' helped by two shared helpers for the page title and for the field names of the home page's
' forms.
Imports System.Text.RegularExpressions

''' <summary>
''' Catalog pages, ring and pin searches and product pages, over HTTP on the seed data.
''' </summary>
Public Class CatalogTests

    ''' <summary>
    ''' These are the page's full control names for the three search buttons. Each is passed to
    ''' Click together with the form fields, so the postback runs that button's search.
    ''' </summary>
    Private Const RingKitButton As String = "ctl00$ContentPlaceHolder$btnSearchKits"
    Private Const SingleRingButton As String = "ctl00$ContentPlaceHolder$btnSearchSingles"
    Private Const PinButton As String = "ctl00$ContentPlaceHolder$btnSearchPins"

    ' The names of the fields of the home page's plain form that posts to action.
    Private Shared Function HomeForm(site As Site, action As String) As String()
        ' Takes the inner text of the first form whose opening tag has exactly this action and
        ' "post". The lazy .*? with Singleline spans lines but stops at the first </form>. If no
        ' form matches, the group value is "", so the helper returns an empty array.
        Dim form = Regex.Match(site.GetPage("/Default.aspx"), "<form action=""" & action & """ method=""post"">(.*?)</form>", RegexOptions.Singleline).Groups(1).Value
        ' Names come back in document order, so the expected arrays fix both the set of fields and
        ' their order. Because \w+ must be followed directly by the closing quote, names such as
        ' "ctl00$ContentPlaceHolder$..." never match, and only the plain fields count.
        Return Regex.Matches(form, "name=""(\w+)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Private Shared Function Title(html As String) As String
        ' The \s* on both sides trims whitespace around the title text. A page without a title
        ' gives "".
        Return Regex.Match(html, "<title>\s*(.*?)\s*</title>", RegexOptions.Singleline).Groups(1).Value
    End Function

    <Fact>
    Public Sub CustomAddressesOpenTheProductAndCatalogPages()
        Dim site As New Site
        ' The custom product address serves the product page itself.
        Assert.Contains("<h1>PS-4030</h1>", site.GetPage("/Products/PS-4030.aspx"))
        ' The final Url must still be the custom address rather than the page it maps to.
        Assert.EndsWith("/Products/PS-4030.aspx", site.Url)
        ' The mixed-case address with an extra gclid query string still resolves to the catalog.
        Assert.Equal("Honda ATV - TRX450R", Title(site.GetPage("/catalogs/Honda-TRX450R.aspx?gclid=abc")))
        ' An unknown part under /Products/ gives the not-found page, not an error.
        Assert.Contains("<h1>Page Not Found</h1>", site.GetPage("/Products/NO-SUCH-ITEM.aspx"))
    End Sub

    <Fact>
    Public Sub CatalogPageShowsItsGroupsGridsAndTools()
        ' One catalog page is used to check the meta tags, banner, menu, both groups' headings and
        ' grids, row styling and tools.
        Dim html = New Site().GetPage("/catalogs/chevrolet-350.aspx")
        Assert.Equal("Pistons - Chevrolet 350", Title(html))
        Assert.Contains("<meta name='Description' content='Pistons,Chevrolet 350 Chevrolet 350 forged pistons.' />", html)
        Assert.Contains("<meta name='Keywords' content='Pistons,Chevrolet,350, Chevrolet, 350, pistons' />", html)
        Assert.Contains("<div class='banner'>Chevrolet 350</div>", html)
        Assert.Contains("<div id='tsmenu1'>", html)
        Assert.Contains("<h1>Chevrolet 350 Small Block</h1>", html)
        Assert.Contains("<h2>Forged Pistons</h2>", html)
        Assert.Contains("<h2>Piston Kits</h2>", html)
        ' The first grid row links its part to the product page and shows the bore and the next
        ' measure with three decimals.
        Assert.Contains("<td><a class='linkproduct' href='/Products/PS-4030.aspx'>PS-4030</a></td><td>4.030</td><td>3.480</td>", html)
        ' The second row carries the alternate row colour, and its part number is plain text.
        Assert.Contains("class=""altrowbgcolor""><td>PS-4060</td>", html)
        Assert.Contains("<td>9.800</td>", html)
        Assert.Contains("<div>Ring compressor RC-4030</div><div>Spiral lock installer</div>", html)
        ' Although the catalog has two groups, the tools heading must appear exactly once on the
        ' page.
        Assert.Equal(1, Regex.Matches(html, "<h3>Tools</h3>").Count)
        ' Neither catalog-list control is rendered for this catalog.
        Assert.DoesNotContain("ddlCatalogList", html)
        Assert.DoesNotContain("dgCatalogLinks", html)
    End Sub

    ' Each grid type fills its own grid; only the sport compact grid trims stroke, rod length and
    ' compression height; a part number without "|A" is no link.
    <Theory>
    <InlineData(2, "repMoparTopFuelBlownGrid", "<td>TF-4280</td><td>4.280</td><td>4.500</td>")>
    <InlineData(3, "repNHRAAutoGrid", "<td>NP-4600</td><td>4.600</td><td>3.750</td><td>6.300</td><td>1.000</td>")>
    <InlineData(4, "repPorscheGrid", "<td>PO-3937</td><td>3.937</td><td>3.000</td>")>
    <InlineData(5, "repSportCompactGrid", "PS-3189</a></td><td>3.189</td><td>3.03</td><td>5.43</td><td>1.22</td><td>8.460</td>")>
    <InlineData(6, "repPowersportsGrid", "PS-3780</a></td><td>3.780</td><td>2.450</td><td>12.0:1</td>")>
    Public Sub EachGridTypeShowsItsGrid(gridType As Integer, grid As String, row As String)
        ' Catalogs 2 to 5 have the grid type of the same number, while grid type 6 lives in
        ' catalog 8. For example, gridType 6 requests CatalogID=8.
        Dim html = New Site().GetPage("/DisplayCatalog.aspx?CatalogID=" & If(gridType = 6, 8, gridType))
        Assert.Contains("_" & grid & "_ctl01_GridRow", html)
        ' The pattern ends with the closing quote, so it matches only the first row's id of each
        ' grid. A count of 1 proves that just one grid type's repeater rendered rows.
        Assert.Equal(1, Regex.Matches(html, "_ctl01_GridRow""").Count)
        ' In the sport compact row, 3.03, 5.43 and 1.22 are the two-decimal trimmed values, while
        ' bore and pin-related values keep three decimals.
        Assert.Contains(row, html)
    End Sub

    ' Tab types 2 and 3 list the brand's catalogs as links, 4 to 8 in a drop-down, others neither.
    <Theory>
    <InlineData("/catalogs/honda-civic-b16a.aspx", "tsmenu1", "links", "Acura Integra B18C|Honda Civic B16A")>
    <InlineData("/catalogs/volkswagen-18t.aspx", "tsmenu1", "links", "Volkswagen 1.8T")>
    <InlineData("/catalogs/honda-trx450r.aspx", "tsmenu3", "list", "TRX400EX|TRX450R")>
    <InlineData("/catalogs/harley-twin-cam-88.aspx", "tsmenu1", "list", "Twin Cam 88")>
    <InlineData("/catalogs/nhra-pro-stock.aspx", "tsmenu1", "", "")>
    Public Sub TabTypeDecidesMenuAndCatalogList(url As String, menu As String, kind As String, texts As String)
        Dim html = New Site().GetPage(url)
        Assert.Contains("<div id='" & menu & "'>", html)
        Dim found As New List(Of String)
        If kind = "links" Then
            ' Link texts are read only from the white-background cells of the catalog-link grid,
            ' in page order.
            found = Regex.Matches(html, "<td style=""background-color:White;""><a href='/catalogs/[^']+'>([^<]+)</a>").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList()
        ElseIf kind = "list" Then
            ' Only options whose value starts with /catalogs/ are read, so the "0" placeholder is
            ' excluded and is checked on the next line instead.
            found = Regex.Matches(html, "<option value=""/catalogs/[^""]+"">([^<]+)</option>").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList()
            Assert.Contains("<option value=""0"">-- Select From Our Available Applications --</option>", html)
        End If
        ' "".Split("|"c) would give one empty string, so the If turns "" into an empty array. The
        ' array comparison also checks order, e.g. Acura before Honda.
        Assert.Equal(If(texts = "", New String() {}, texts.Split("|"c)), found.ToArray())
        ' Each list control must appear exactly for its own kind. For nhra-pro-stock both must be
        ' absent.
        Assert.Equal(kind = "links", html.Contains("dgCatalogLinks"))
        Assert.Equal(kind = "list", html.Contains("ddlCatalogList"))
    End Sub

    <Fact>
    Public Sub UnknownCatalogShowsTheDefaultTitleAndNoGroups()
        ' An id with no catalog falls back to the site's default title and placeholder image, and
        ' no group data is rendered.
        Dim html = New Site().GetPage("/DisplayCatalog.aspx?CatalogID=999")
        Assert.Equal("Welcome To Contoso Performance", Title(html))
        Assert.Contains("src=""/Images/Catalogs/no-je.jpg""", html)
        Assert.DoesNotContain("ParentData", html)
    End Sub

    <Fact>
    Public Sub PickingAnApplicationOpensItsCatalog()
        Dim site As New Site
        ' The catalog is opened first so that the following postbacks act on its drop-down.
        site.GetPage("/catalogs/honda-trx450r.aspx")
        ' Choosing the "0" placeholder reloads the current catalog through its plain
        ' DisplayCatalog address, CatalogID=8, and its grid links such as PS-3780.
        site.PostBack(Fields("__EVENTTARGET", "ctl00$ContentPlaceHolder$ddlCatalogList", "ctl00$ContentPlaceHolder$ddlCatalogList", "0"))
        Assert.EndsWith("/DisplayCatalog.aspx?CatalogID=8", site.Url)
        Assert.Contains("href='/Products/PS-3780.aspx'", site.Html)
        ' Choosing a real option navigates to that option's value, a custom /catalogs/ address.
        site.PostBack(Fields("__EVENTTARGET", "ctl00$ContentPlaceHolder$ddlCatalogList", "ctl00$ContentPlaceHolder$ddlCatalogList", "/catalogs/honda-trx400ex.aspx"))
        Assert.EndsWith("/catalogs/honda-trx400ex.aspx", site.Url)
        Assert.Equal("Honda ATV - TRX400EX", Title(site.Html))
        Assert.Contains("<td>PS-3350</td>", site.Html)
    End Sub

    <Theory>
    <InlineData("/ATV.aspx", "HondaCatalogLinks", "TRX400EX|TRX450R")>
    <InlineData("/ATV.aspx", "YamahaCatalogLinks", "YFZ450|")>
    Public Sub BrandPagesListTheBrandsCatalogsInTwoColumns(page As String, control As String, row As String)
        Dim html = New Site().GetPage(page)
        ' Cuts out just the named brand control's link grid, so the other brand's links cannot
        ' match.
        Dim table = Regex.Match(html, "<table id=""ctl00_ContentPlaceHolder_" & control & "_dgCatalogLinks"".*?</table>", RegexOptions.Singleline).Value
        ' The link inside a cell is optional, so an empty cell matches too and contributes "".
        ' Yamaha's expected "YFZ450|" therefore means one link followed by one empty cell.
        Dim cells = Regex.Matches(table, "<td>(?:<a href='/catalogs/[^']+'>([^<]*)</a>)?</td>").Cast(Of Match).Select(Function(m) m.Groups(1).Value)
        Assert.Equal(row, String.Join("|", cells))
        ' A single <tr> shows that two catalogs fill one row of two columns.
        Assert.Equal(1, Regex.Matches(table, "<tr>").Count)
    End Sub

    <Fact>
    Public Sub PostedRingSearchOpensPrefilledWithResults()
        Dim site As New Site
        ' The home page's ring form posts exactly these three plain fields.
        Assert.Equal({"BoreSize", "RingType", "Unit"}, HomeForm(site, "/Search.aspx"))
        ' Posts directly, as an outside form would, rather than as a postback. Unit 2 turns on the
        ' millimetre radio button, and RingType 57 selects "Second".
        Dim html = site.Post("/Search.aspx", New Dictionary(Of String, String) From {{"BoreSize", "4.03"}, {"RingType", "57"}, {"Unit", "2"}})
        Assert.Contains("value=""4.03"" name=""ctl00$ContentPlaceHolder$txtRingSetBoreSize""", html)
        Assert.Contains("<option selected=""selected"" value=""57"">Second</option>", html)
        Assert.Matches("id=""ctl00_ContentPlaceHolder_radSingleRingUnitMM""[^>]*checked", html)
        ' The posted values both prefill the controls and run the search at once.
        Assert.Equal("Second rings matching your criteria are shown below.<br>", site.Message("lblError"))
        Assert.Contains("<a class='linkproduct' href='/Products/RN-4030.aspx'>RN-4030</a>", html)
    End Sub

    <Fact>
    Public Sub RingSetSearchListsSetsWithTypeTooltips()
        Dim site As New Site
        site.GetPage("/Search.aspx")
        ' Form appears to supply the page's fields with the bore set, and Click adds the ring-set
        ' button. A bore of 4.030 yields ring sets with tooltip cells.
        Dim html = site.PostBack(Click(RingKitButton, site.Form("ctl00$ContentPlaceHolder$txtRingSetBoreSize", "4.030")))
        Assert.Equal("Ring sets matching your criteria are shown below.<br>", site.Message("lblError"))
        Assert.Contains("_repRingKitGrid_ctl01_GridRow", html)
        ' The tooltip text is HTML-encoded, so the apostrophes appear as &#39; in the expected
        ' string. A ring without its own description gets "Please see catalog."
        Assert.Contains("<td onmouseover=""Tip(&#39;Plasma moly faced ductile iron&#39;)"">MOLY</td>", html)
        Assert.Contains("<td onmouseover=""Tip(&#39;Please see catalog.&#39;)"">STD</td>", html)
        html = site.PostBack(Click(RingKitButton, site.Form("ctl00$ContentPlaceHolder$txtRingSetBoreSize", "3.189")))
        ' A 3.189 bore gives set RS-3189, whose link text carries an asterisk.
        Assert.Contains("<a class='linkproduct' href='/Products/RS-3189.aspx'>RS-3189*</a>", html)
        Assert.Contains("function Tip(", html)
    End Sub

    ' The messages of both ring searches too.
    <Theory>
    <InlineData("56", "4.03", "Top rings matching your criteria are shown below.<br>", "RT-4030")>
    <InlineData("58", "4.03", "Oil rings matching your criteria are shown below.<br>", "RO-4030")>
    <InlineData("58", "3.189", "No rings found based on the critera entered, please adjust criteria and try searching again.", "")>
    <InlineData("0", "4.03", "Please select a valid ring type and try searching again.", "")>
    <InlineData("57", "Enter Bore", "Please select a valid bore size and try searching again.", "")>
    <InlineData("4", "0", "Please select a valid bore size and try searching again.", "")>
    <InlineData("4", "3.5", "No rings found based on the critera entered, please adjust criteria and try searching again.", "")>
    Public Sub RingSearchShowsRingsOrItsMessage(ringType As String, bore As String, message As String, item As String)
        Dim site As New Site
        site.GetPage("/Search.aspx")
        Dim html As String
        ' Type 4 uses the ring-set button with only its bore box. Every other type uses the
        ' single-ring button with both type and bore, so "0" as a type reaches the type check.
        If ringType = "4" Then
            html = site.PostBack(Click(RingKitButton, site.Form("ctl00$ContentPlaceHolder$txtRingSetBoreSize", bore)))
        Else
            html = site.PostBack(Click(SingleRingButton, site.Form("ctl00$ContentPlaceHolder$txtSingleRingBoreSize", bore, "ctl00$ContentPlaceHolder$ddlSingleRingType", ringType)))
        End If
        Assert.Equal(message, site.Message("lblError"))
        ' The single-ring grid renders exactly when a part is expected. The set search never
        ' renders it, including 4 with 3.5, which finds nothing.
        Assert.Equal(item <> "", html.Contains("_repRingSingleGrid_ctl01_GridRow"))
        ' The kit grid stays empty in every case here, including successful set searches that
        ' return no rows.
        Assert.DoesNotContain("_repRingKitGrid_", html)
        If item <> "" Then
            Assert.Contains("href='/Products/" & item & ".aspx'", html)
            Assert.Contains("<td onmouseover=""Tip(", html)
        End If
    End Sub

    <Fact>
    Public Sub PostedPinSearchOpensPrefilledWithPinsAndClips()
        Dim site As New Site
        ' The home page's pin form has only the diameter and unit fields.
        Assert.Equal({"PinDiameter", "Unit"}, HomeForm(site, "/WristPinSearch.aspx"))
        ' Unit 1 checks the inch radio button, while 2 stood for millimetres in the ring form.
        Dim html = site.Post("/WristPinSearch.aspx", New Dictionary(Of String, String) From {{"PinDiameter", "0.927"}, {"Unit", "1"}})
        Assert.Contains("value=""0.927"" name=""ctl00$ContentPlaceHolder$txtPinDiameter""", html)
        Assert.Matches("id=""ctl00_ContentPlaceHolder_radPinDiaUnitIn""[^>]*checked", html)
        Assert.Equal("Piston pins matching your criteria are shown below.<br>", site.Message("lblError"))
        ' Pins and clips are reported in separate labels, so each result set gets its own message.
        Assert.Equal("Retaining clips matching your criteria are shown below.<br>", site.Message("lblRetainingClipError"))
        Assert.Contains("<td><a class='linkproduct' href='/Products/WP-0927.aspx'>WP-0927</a></td><td>0.927</td><td>2.500</td>", html)
        Assert.Contains("href='/Products/CL-0927.aspx'", html)
        ' Diameter 0.927 yields both clip parts, CL-0927 and SL-0927.
        Assert.Contains("href='/Products/SL-0927.aspx'", html)
    End Sub

    <Theory>
    <InlineData("0.927", "Piston pins matching your criteria are shown below.<br>", "Retaining clips matching your criteria are shown below.<br>", 1, 2)>
    <InlineData("0.866", "Piston pins matching your criteria are shown below.<br>", "No retaining clips found based on the critera entered, please adjust criteria and try searching again.", 1, 0)>
    <InlineData("1.5", "No piston pins found based on the critera entered, please adjust criteria and try searching again.", "No retaining clips found based on the critera entered, please adjust criteria and try searching again.", 0, 0)>
    <InlineData("abc", "Please select a valid pin diameter and try searching again.", "Please select a valid pin diameter and try searching again.", 0, 0)>
    <InlineData("-1", "No pins found based on the critera entered, please adjust criteria and try searching again.", "No retaining clips found based on the critera entered, please adjust criteria and try searching again.", 0, 0)>
    Public Sub PinSearchShowsPinsClipsOrMessages(diameter As String, pinMessage As String, clipMessage As String, pins As Integer, clips As Integer)
        Dim site As New Site
        site.GetPage("/WristPinSearch.aspx")
        Dim html = site.PostBack(Click(PinButton, site.Form("ctl00$ContentPlaceHolder$txtPinDiameter", diameter)))
        Assert.Equal(pinMessage, site.Message("lblError"))
        Assert.Equal(clipMessage, site.Message("lblRetainingClipError"))
        ' \d+ matches every row number, so these are the row counts of each grid. For example,
        ' 0.927 gives 1 pin and 2 clips, and 0.866 gives a pin but no clip.
        Assert.Equal(pins, Regex.Matches(html, "_repPinGrid_ctl\d+_GridRow").Count)
        ' "abc" fails validation and puts the same message in both labels. "-1" passes validation
        ' but yields the "No pins" wording, which differs from the "No piston pins" wording for
        ' 1.5.
        Assert.Equal(clips, Regex.Matches(html, "_repRetainingClipGrid_ctl\d+_GridRow").Count)
    End Sub

    <Fact>
    Public Sub ProductPageShowsDetailsSpecsApplicationsNotesAndRelatedItems()
        Dim html = New Site().GetPage("/Products/PS-4030.aspx")
        Assert.Equal("PS-4030 Product Detail Information - Fabrikam Performance", Title(html))
        Assert.Contains("<meta name='Description' content='Fabrikam Performance product detail information for PS-4030 ", html)
        Assert.Contains("<meta name='Keywords' content='Fabrikam Performance, Product Details, PS-4030, Specs,", html)
        Assert.Contains("<p>Forged piston, 4.030 in bore</p>", html)
        Assert.Contains("<p>Price: $89.00</p>", html)
        Assert.Contains("<tr><td>Bore</td><td>4.030 in</td></tr><tr><td>Compression Height</td><td>1.425 in</td></tr>", html)
        ' Without an AppID in the address, application specs such as the compression ratio are not
        ' shown. The AppID=1 case below shows them.
        Assert.DoesNotContain("Compression Ratio", html)
        Assert.Contains("<div><a href='/catalogs/chevrolet-350.aspx'>Pistons - Chevrolet 350</a></div>", html)
        Assert.Contains("<div>Sold singly or in sets of 8.</div>", html)
        Assert.Contains("<td>Item contents are not available for this item.</td>", html)
        Assert.Contains("<select name=""UnitOption""><option value=""1"">Single</option><option value=""2"">Set of 8</option></select>", html)
        ' The pattern requires href to follow "<a " directly. That excludes the linkproduct links
        ' and the /catalogs/ link, leaving only the related-item links in page order.
        Dim related = Regex.Matches(html, "<a href='/Products/([^.]+)\.aspx'>").Cast(Of Match).Select(Function(m) m.Groups(1).Value)
        Assert.Equal({"RS-4030", "WP-0927", "CL-0927"}, related.ToArray())
        Assert.DoesNotContain("pnlInvalidProduct", html)
    End Sub

    ' The product page's branches: unit choice, placeholder rows, contents, application specs and notes,
    ' and the invalid-product panel for unknown or inactive items.
    <Theory>
    <InlineData("ItemID=ra-1550l", "<option value=""3"">Left</option><option value=""4"">Right</option>|<td>There are no specifications entered for this item.</td>|<div>There are no applications for this item.</div>", True, False)>
    <InlineData("ItemID=PK-4030", "<tr><td>16</td><td>CL-0927</td></tr><tr><td>8</td><td>PS-4030</td></tr>|<a href='/Products/PS-4030.aspx'>PS-4030</a>", False, True)>
    <InlineData("ItemID=PS-4030&AppID=1", "<td>Compression Ratio</td><td>10.5:1</td>|<div>Use with 64 cc cylinder heads.</div>", True, True)>
    <InlineData("ItemID=GK-4000", "<td>Compressed Thickness</td><td>0.040 in</td>|<div><a href='/catalogs/chevrolet-350.aspx'>Pistons - Chevrolet 350</a></div>", False, False)>
    <InlineData("ItemID=NO-SUCH-ITEM", "id=""ctl00_ContentPlaceHolder_pnlInvalidProduct""", False, False)>
    Public Sub ProductPageShowsWhatTheItemHas(query As String, expected As String, unitChoice As Boolean, related As Boolean)
        ' Each expected value may hold several fragments joined by "|", and all of them must
        ' appear.
        Dim html = New Site().GetPage("/ProductDetail.aspx?" & query)
        For Each part In expected.Split("|"c)
            Assert.Contains(part, html)
        Next
        ' The product heading is present exactly when the invalid-product panel is absent. The
        ' lower-case "ra-1550l" still counts as a known item.
        Assert.Equal(Not html.Contains("pnlInvalidProduct"), html.Contains("<h1>"))
        ' Only items sold in choices get the UnitOption select. For example, RA-1550L offers Left
        ' and Right, while the kit PK-4030 offers none.
        Assert.Equal(unitChoice, html.Contains("name=""UnitOption"""))
        Assert.Equal(related, html.Contains("pnlRelatedItems"))
    End Sub

    <Fact>
    Public Sub BuyFormAddsTheItemOrAsksForAQuote()
        Dim site As New Site
        Dim page = site.GetPage("/Products/PS-4030.aspx")
        Assert.Contains("<form action=""/AddToCart.aspx"" method=""post"">", page)
        ' The item id is read from the buy form's hidden field, whose value is in single quotes.
        Dim itemID = Regex.Match(page, "name=""ItemIDText"" value='([^']*)'").Groups(1).Value
        ' UnitOption 2 is the "Set of 8" choice shown on the page.
        Dim html = site.Post("/AddToCart.aspx", New Dictionary(Of String, String) From {{"ItemIDText", itemID}, {"QuantityText", "2"}, {"UnitOption", "2"}})
        Assert.Contains("ShoppingCart.aspx?CartItemAdded=Product+Was+Added+To+Your+Cart.", html)
        ' Reads the stored cart lines of this site's cart id. The new line must hold the posted
        ' item, quantity and unit option unchanged.
        Dim line = Lines(site.CartID()).Rows(0)
        Assert.Equal({"PS-4030", "2", "2"}, {CStr(line("ItemID")), CStr(line("Quantity")), CStr(line("UnitOption"))})

        ' bQuote.x and bQuote.y are what a browser sends when an image button named bQuote is
        ' clicked. The post therefore counts as the quote button, and the answer points to the
        ' cart with the quote item, quantity and unit option.
        html = site.Post("/AddToCart.aspx", New Dictionary(Of String, String) From {{"ItemIDText", "RA-1550L"}, {"QuantityText", "1"}, {"UnitOption", "3"}, {"bQuote.x", "7"}, {"bQuote.y", "5"}})
        Assert.Contains("ShoppingCart.aspx?QuoteItem=RA-1550L&QuoteQTY=1&QuoteUnitOption=3", html)
    End Sub

End Class
