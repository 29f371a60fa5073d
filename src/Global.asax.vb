Imports System.Web.SessionState

''' <summary>
''' Application-wide handlers; only request routing and error logging contain code.
''' </summary>
Public Class Global_asax
    Inherits System.Web.HttpApplication


    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started

    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is started

    End Sub

    ''' <summary>
    ''' Rewrites friendly product and catalog URLs to the path the catalog business class returns,
    ''' before the page handler runs.
    ''' </summary>
    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires at the beginning of each request

        Try
            ' Gets the original-case query when a gclid query is split off; left empty, it selects
            ' the plain rewrite.
            Dim strCustomPageInfo As String = ""

            Dim strRequestedURL As String = Request.RawUrl.ToLower()

            ' Routes only .aspx requests under /products/ or /catalogs/, excluding the error page:
            ' /Products/ABC.aspx matches, /products/DefaultError.aspx does not.
            If ((strRequestedURL.IndexOf("/products/") > -1) Or (strRequestedURL.IndexOf("/catalogs/") > -1)) And (strRequestedURL.IndexOf("aspx") > -1) And strRequestedURL.IndexOf("defaulterror") = -1 Then
                Dim itemRouting As ZenmeVo.SolleVel.BusinessClasses.OnlineCatalog = New ZenmeVo.SolleVel.BusinessClasses.OnlineCatalog()

                ' Removes apostrophes, semicolons and the words drop, delete, insert and update
                ' from the key, so /products/update-kit.aspx is looked up as /products/-kit.aspx.
                strRequestedURL = strRequestedURL.Replace("'", "").Replace("drop", "").Replace("delete", "").Replace("insert", "").Replace(";", "").Replace("update", "")

                ' Only a query beginning with gclid= is split off; any other query stays in the
                ' lookup key.
                If (UCase(strRequestedURL).Contains("?GCLID=")) Then
                    ' For /Products/X.aspx?gclid=Ab1 this keeps gclid=Ab1 in its original case and
                    ' cuts the key to /products/x.aspx.
                    strCustomPageInfo = Request.RawUrl.Substring(Request.RawUrl.IndexOf("?") + 1)
                    strRequestedURL = (strRequestedURL.Substring(0, strRequestedURL.IndexOf("?")))
                End If

                Dim strCustomPageURL As String = itemRouting.ReturnCustomURLPath(strRequestedURL)

                ' An empty result means no custom route, and the request proceeds unchanged.
                If strCustomPageURL.Length > 0 Then
                    If strCustomPageInfo.Length = 0 Then
                        Context.RewritePath(strCustomPageURL, False)
                    Else
                        ' The saved query follows an ampersand, becoming extra parameters after
                        ' the custom path.
                        Context.RewritePath(strCustomPageURL & "&" & strCustomPageInfo, False)
                    End If
                End If
            End If

        Catch ex As Exception
            'Can't write to error log or email here as it has not been declared
            Throw ex
        End Try

    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires upon attempting to authenticate the use

    End Sub

    ''' <summary>
    ''' Appends details of an unhandled error to a log file; the empty outer catch swallows any
    ''' failure while logging.
    ''' </summary>
    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)

        'An Error Was Detected
        Try
            ' Innermost exception, so the log shows the root cause rather than a wrapper.
            Dim baseError As Exception = Server.GetLastError().GetBaseException()
            Dim oCommon As ZenmeVo.SolleVel.BaseClasses.Common = New ZenmeVo.SolleVel.BaseClasses.Common

            Dim sLogFile As String = System.Web.HttpContext.Current.Server.MapPath("/ErrorLog/ErrorLog.txt")

            Dim strCurrentUser As String
            ' Falls back to a marker text or a cart id of 0 rather than losing the log entry when
            ' the user or cookie lookup fails.
            Try
                strCurrentUser = System.Web.HttpContext.Current.User.Identity.Name
            Catch ex As Exception
                strCurrentUser = "Error Getting CustomerID"
            End Try

            Dim cartid As Integer

            Try
                cartid = oCommon.ReturnCartIdFromCookie(True)
            Catch ex As Exception
                cartid = 0
            End Try

            If Not baseError Is Nothing Then

                ' Errors whose message contains does not exist are not logged.
                If Not baseError.Message.Contains("does not exist") Then
                    Dim sw As System.IO.StreamWriter = System.IO.File.AppendText(sLogFile)

                    sw.WriteLine("------ERROR Start------------------------------------------------------------------")
                    sw.WriteLine("DATE:" & (Now))
                    sw.WriteLine("CARTID:" & cartid)
                    sw.WriteLine("CUSTID:" & strCurrentUser)
                    sw.WriteLine("CUSTIP:" & Request.UserHostAddress)
                    sw.WriteLine("Browser Info:" & Request.Browser.Type & " AOL:" & Request.Browser.AOL & " Cookies:" & Request.Browser.Cookies & " Crawler:" & Request.Browser.Crawler & " Javascript:" & Request.Browser.JavaScript & " Platform:" & Request.Browser.Platform)
                    sw.WriteLine("ERROR MESSAGE:")
                    sw.WriteLine(baseError.ToString)
                    sw.WriteLine("QUERYSTRING: " & Request.ServerVariables("Query_String"))

                    sw.WriteLine("------ERROR END--------------------------------------------------------------------")
                    sw.WriteLine("")
                    sw.Close()

                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session ends

    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application ends

    End Sub

End Class
