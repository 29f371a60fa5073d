''' <summary>
''' Code-behind for an ASP.NET page; its Load handler performs no work.
''' </summary>
Public Class DalveTix
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
