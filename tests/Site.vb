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

    ''' <summary>The mails the site has written to its pickup folder since the given time.</summary>
    Public Shared Function MailsSince(since As Date) As List(Of String)
        Dim folder = Environment.GetEnvironmentVariable("ZENMEVO_MAIL")
        If String.IsNullOrEmpty(folder) Then folder = "/tmp/zenmevo/mail"
        Return Directory.GetFiles(folder, "*.eml").Where(Function(f) File.GetLastWriteTime(f) >= since).Select(Function(f) File.ReadAllText(f)).ToList()
    End Function
End Class

''' <summary>The tests' look into the database: the first value a query with @V0, @V1 ... gives.</summary>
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
End Module
