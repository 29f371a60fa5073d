''' <summary>
''' Master page declaring five content placeholder regions (head, header image, breadcrumb, main
''' content and footer top) for content pages to fill; its Load handler is empty, so it adds no
''' runtime behavior.
''' </summary>
Public Class ZendaVex
    Inherits System.Web.UI.MasterPage

    Protected WithEvents head As System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents ContentPlaceHolderHeaderImage As System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents ContentPlaceHolderBread As System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents ContentPlaceHolder As System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents ContentPlaceHolderFooterTop As System.Web.UI.WebControls.ContentPlaceHolder

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
