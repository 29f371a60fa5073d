''' <summary>
''' Sends every request for this page on to an external blog article with an HTTP redirect during
''' page load.
''' </summary>
Public Class _Default3
    Inherits System.Web.UI.Page

    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
   
        Response.Redirect("http://blog.fabrikam.example/patented-perfect-skirt-coating-is-a-breakthrough-in-piston-technology")
    End Sub

End Class
