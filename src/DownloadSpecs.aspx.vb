''' <summary>
''' Page class whose empty Load handler adds nothing beyond the standard ASP.NET page behavior.
''' </summary>
Public Class DownloadSpecs
    Inherits System.Web.UI.Page
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
