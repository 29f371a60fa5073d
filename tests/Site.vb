Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' A browser for the tests: keeps cookies, follows redirects and posts forms back with the
''' page's hidden fields (__VIEWSTATE, __EVENTVALIDATION ...).
''' </summary>
Public Class Site
    Public Const Root As String = "http://127.0.0.1:8080"
    Public Cookies As New CookieContainer
    Public Status As Integer
    Public Url As String
    Public Html As String

    Public Function GetPage(path As String) As String
        Return Send(path, Nothing, Nothing)
    End Function

    ''' <summary>Posts fields as a plain form (no hidden fields added).</summary>
    Public Function Post(path As String, fields As IDictionary(Of String, String)) As String
        Return Send(path, "application/x-www-form-urlencoded", Encode(fields))
    End Function

    ''' <summary>Posts the last page's form back with its hidden fields plus the given fields.</summary>
    Public Function PostBack(fields As IDictionary(Of String, String)) As String
        Dim all As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input[^>]*type=""hidden""[^>]*>", RegexOptions.IgnoreCase)
            Dim name = Regex.Match(m.Value, "name=""([^""]*)""").Groups(1).Value
            all(name) = WebUtility.HtmlDecode(Regex.Match(m.Value, "value=""([^""]*)""").Groups(1).Value)
        Next
        For Each f In fields
            all(f.Key) = f.Value
        Next
        Dim action = WebUtility.HtmlDecode(Regex.Match(Html, "<form[^>]*action=""([^""]*)""", RegexOptions.IgnoreCase).Groups(1).Value)
        Return Send(New Uri(New Uri(Url), action).ToString(), "application/x-www-form-urlencoded", Encode(all))
    End Function

    Public Shared Function Encode(fields As IDictionary(Of String, String)) As String
        Return String.Join("&", fields.Select(Function(f) Uri.EscapeDataString(f.Key) & "=" & Uri.EscapeDataString(If(f.Value, ""))))
    End Function

    Public Function Send(path As String, contentType As String, body As String) As String
        Dim request = CType(WebRequest.Create(If(path.StartsWith("http"), path, Root & path)), HttpWebRequest)
        request.CookieContainer = Cookies
        request.AllowAutoRedirect = True
        If body IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = contentType
            Dim bytes = Text.Encoding.UTF8.GetBytes(body)
            Using stream = request.GetRequestStream()
                stream.Write(bytes, 0, bytes.Length)
            End Using
        End If
        Dim response As HttpWebResponse
        Try
            response = CType(request.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            response = CType(ex.Response, HttpWebResponse)
        End Try
        Using response
            Status = CInt(response.StatusCode)
            Url = response.ResponseUri.ToString()
            Using reader As New StreamReader(response.GetResponseStream())
                Html = reader.ReadToEnd()
            End Using
        End Using
        Return Html
    End Function

    ''' <summary>What the last page's form posts as it stands (enabled text boxes, ticked boxes, chosen
    ''' options), with the given fields changed (a value of Nothing leaves the field out).</summary>
    Public Function Form(ParamArray changes() As String) As Dictionary(Of String, String)
        Dim all As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim type = Attribute(m.Value, "type").ToLower
            If m.Value.Contains("disabled") OrElse type = "hidden" OrElse type = "image" OrElse type = "submit" Then Continue For
            If (type = "checkbox" OrElse type = "radio") AndAlso Not m.Value.Contains("checked") Then Continue For
            all(Attribute(m.Value, "name")) = If(type = "checkbox", "on", Attribute(m.Value, "value"))
        Next
        For Each m As Match In Regex.Matches(Html, "<select([^>]*)>(.*?)</select>", RegexOptions.Singleline)
            If m.Groups(1).Value.Contains("disabled") Then Continue For
            Dim chosen = Regex.Match(m.Groups(2).Value, "<option[^>]*selected[^>]*>")
            If Not chosen.Success Then chosen = Regex.Match(m.Groups(2).Value, "<option[^>]*>")
            If chosen.Success Then all(Attribute(m.Groups(1).Value, "name")) = Attribute(chosen.Value, "value")
        Next
        For Each change In Fields(changes)
            If change.Value Is Nothing Then all.Remove(change.Key) Else all(change.Key) = change.Value
        Next
        Return all
    End Function

    ''' <summary>The text of a label of the last page.</summary>
    Public Function Message(Optional id As String = "MyError") As String
        Return Regex.Match(Html, "id=""(ctl00_ContentPlaceHolder_)?" & id & """[^>]*>(.*?)</span>", RegexOptions.Singleline).Groups(2).Value
    End Function

    Public Function CartID() As Integer
        Return CInt(Cookies.GetCookies(New Uri(Root))("JE_CartID").Value)
    End Function

    ''' <summary>The mails the site has written to its pickup folder since the given time.</summary>
    Public Shared Function MailsSince(since As Date) As List(Of String)
        Dim folder = Environment.GetEnvironmentVariable("ZENMEVO_MAIL")
        If String.IsNullOrEmpty(folder) Then folder = "/tmp/zenmevo/mail"
        Return Directory.GetFiles(folder, "*.eml").Where(Function(f) File.GetLastWriteTime(f) >= since).Select(Function(f) File.ReadAllText(f)).ToList()
    End Function
End Class

''' <summary>Filling in and clicking the pages' forms as a browser does.</summary>
Public Module Forms
    ''' <summary>The name prefix of the controls in the master page's content.</summary>
    Public Const P As String = "ctl00$ContentPlaceHolder$"

    ''' <summary>Fields from name/value pairs; a control id (no "$", not "__...") gets the content's prefix.</summary>
    Public Function Fields(ParamArray pairs() As String) As Dictionary(Of String, String)
        Dim all As New Dictionary(Of String, String)
        For i = 0 To pairs.Length - 1 Step 2
            all(If(pairs(i).StartsWith("_") Or pairs(i).Contains("$"), pairs(i), P & pairs(i))) = pairs(i + 1)
        Next
        Return all
    End Function

    ''' <summary>The fields with the image button clicked.</summary>
    Public Function Click(button As String, fields As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim name = If(button.Contains("$"), button, P & button)
        fields(name & ".x") = "5"
        fields(name & ".y") = "5"
        Return fields
    End Function

    Public Function Attribute(tag As String, name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, "\s" & name & "=""([^""]*)""").Groups(1).Value)
    End Function

    ''' <summary>A browser signed in as the customer (on the page asked for, when given).</summary>
    Public Function SignedIn(userID As String, password As String, Optional returnPage As String = "") As Site
        Dim site As New Site
        site.GetPage("/SecureSSL/SignIn.aspx" & If(returnPage = "", "", "?ReturnUrl=%2fSecureSSL%2f" & returnPage))
        site.PostBack(Click("LoginBtn", Fields("userid", userID, "password", password)))
        Return site
    End Function
End Module

''' <summary>The tests' look into the database: the first value a query with @V0, @V1 ... gives, a cart's lines.</summary>
Public Module Database
    Public Function Query(sql As String, ParamArray values() As Object) As Object
        Using connection As New SqlClient.SqlConnection(System.Configuration.ConfigurationManager.AppSettings("ConnectionString"))
            connection.Open()
            Dim command As New SqlClient.SqlCommand(sql, connection)
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("@V" & i, values(i))
            Next
            Return command.ExecuteScalar()
        End Using
    End Function

    Public Function Lines(cartID As Integer) As DataTable
        Dim cart As New ShoppingCart
        Return cart.ConvertDataReaderToDataSet(cart.ReturnCartItems(cartID)).Tables(0)
    End Function
End Module
