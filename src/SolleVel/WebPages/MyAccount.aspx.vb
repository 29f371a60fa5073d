Imports System.Data.SqlClient


Namespace SolleVel.WebPages
Public Class MyAccount
    Inherits BaseClasses.WebPage

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then
            ' Runs only on the first request, not on postbacks.
            WebHelpers.SSLForce()

        End If


    End Sub

    Private Sub lnkSignOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSignOut.Click
        ' Clears the forms sign-in, then redirects to this page as a new request, so Page_Load
        ' runs without a postback.
        System.Web.Security.FormsAuthentication.SignOut()
        Response.Redirect("MyAccount.aspx")
    End Sub
End Class
End Namespace
