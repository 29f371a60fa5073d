Imports System.IO

''' <summary>
''' The site starts: static pages, the Default3 redirect, the error log and the not-found page.
''' </summary>
Public Class SiteTests

    ''' <summary>
    ''' Each entry is a path, a bar, then the expected title. The titles hold only letters and
    ''' spaces, which matters because they go into a regular expression unescaped.
    ''' </summary>
    Private Shared ReadOnly StaticPages As String() = {
        "/AboutUs.aspx|About Us", "/ATV.aspx|ATV", "/ChoosingWristPins.aspx|Choosing Wrist Pins", "/ContactUs.aspx|Contact Us",
        "/DalveTix.aspx|DalveTix", "/Default.aspx|Home", "/Default1.aspx|Default", "/DownloadSpecs.aspx|Download Specs",
        "/Events.aspx|Events", "/FAQ.aspx|FAQ", "/HarleyDavidson.aspx|Harley Davidson", "/HowToIdentify.aspx|How To Identify",
        "/Index.aspx|Index", "/LatestNews.aspx|Latest News", "/LegalTerms.aspx|Legal Terms", "/MediaCenter.aspx|Media Center",
        "/MoldMaking.aspx|Mold Making", "/OffroadCycle.aspx|Offroad Cycle", "/OnroadCycle.aspx|Onroad Cycle",
        "/OrderCustomPistons.aspx|Order Custom Pistons", "/OrderInfo.aspx|Order Info", "/PinOffset.aspx|Pin Offset",
        "/PistonCoatings.aspx|Piston Coatings", "/PistonTerminology.aspx|Piston Terminology",
        "/PowersportsIndex.aspx|Powersports Index", "/ProSealIndex.aspx|ProSeal Index", "/PromoMaterials.aspx|Promo Materials",
        "/ReturnPolicy.aspx|Return Policy", "/SCP_Drawings.aspx|SCP Drawings", "/SRPFord.aspx|SRP Ford",
        "/SRPHondaAcura.aspx|SRP Honda Acura", "/SRPMopar.aspx|SRP Mopar", "/SRPPROAutomotive.aspx|SRP PRO Automotive",
        "/SRPPROSportCompact.aspx|SRP PRO Sport Compact", "/SRPPontiac.aspx|SRP Pontiac", "/SRPRebateTerms.aspx|SRP Rebate Terms",
        "/SRPchevy_bb.aspx|SRP Chevy BB", "/SRPchevy_sb.aspx|SRP Chevy SB", "/SlugRebate.aspx|Slug Rebate",
        "/SportCompactIndex.aspx|Sport Compact Index", "/TechIndex.aspx|Tech Index", "/WaterSnow.aspx|Water Snow",
        "/_PageTemplate.aspx|Page Template", "/_default.aspx|Default", "/SecureSSL/MyOrdersDetail.aspx|My Orders Detail"}

    <Fact>
    Public Sub EveryStaticPageOpensWithItsTitle()
        ' Failures are collected rather than asserted one at a time, so a single run reports every
        ' broken page with its status.
        Dim failures As New List(Of String)
        For Each entry In StaticPages
            Dim parts = entry.Split("|"c)
            ' A fresh Site for each page keeps the cookies of one page out of the next.
            Dim site As New Site
            Dim html = site.GetPage(parts(0))
            ' The pattern allows whitespace on either side of the title. A status other than 200,
            ' or a missing title, records the path and the status.
            If site.Status <> 200 OrElse Not Text.RegularExpressions.Regex.IsMatch(html, "<title>\s*" & parts(1) & "\s*</title>") Then failures.Add(parts(0) & " " & site.Status)
        Next
        Assert.Empty(failures)
    End Sub

    <Fact>
    Public Sub DefaultThreeRedirectsToTheBlogArticle()
        Dim request = CType(Net.WebRequest.Create(Site.Root & "/Default3.aspx"), Net.HttpWebRequest)
        ' Redirects are turned off so the 302 and its Location header can be seen, since Site.Send
        ' would follow them.
        request.AllowAutoRedirect = False
        Using response = CType(request.GetResponse(), Net.HttpWebResponse)
            Assert.Equal(302, CInt(response.StatusCode))
            Assert.Contains("blog", response.Headers("Location"))
        End Using
    End Sub

    <Fact>
    Public Sub UnknownPageShowsTheNotFoundPage()
        Dim site As New Site
        Dim html = site.GetPage("/NoSuchPage.aspx")
        ' Site follows redirects, so the final Url shows that the not-found page was reached.
        Assert.Contains("404error.aspx", site.Url)
        Assert.Contains("Page Not Found", html)
    End Sub

    <Fact>
    Public Sub UnhandledErrorIsAppendedToTheErrorLog()
        ' The log path is resolved from the test binaries' folder, two levels up and then into
        ' src.
        Dim logFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../src/ErrorLog/ErrorLog.txt")
        ' Only text written after this length is checked, so older log entries can't satisfy the
        ' assertions. A missing file counts as empty.
        Dim before = If(File.Exists(logFile), File.ReadAllText(logFile).Length, 0)
        Dim site As New Site
        site.GetPage("/AboutUs.aspx")
        ' This value replaces the page's own hidden __VIEWSTATE, so the postback fails and the
        ' browser should land on DefaultError.aspx.
        Dim html = site.PostBack(New Dictionary(Of String, String) From {{"__VIEWSTATE", "not-a-view-state"}})
        Assert.Contains("DefaultError.aspx", site.Url)
        Dim entry = File.ReadAllText(logFile).Substring(before)
        Assert.Contains("------ERROR Start", entry)
        ' The new entry must carry a numeric cart id and the loopback client address, because the
        ' tests call the site at 127.0.0.1.
        Assert.Matches("CARTID:\d+", entry)
        Assert.Contains("CUSTIP:127.0.0.1", entry)
        Assert.Contains("ERROR MESSAGE:", entry)
    End Sub

End Class
