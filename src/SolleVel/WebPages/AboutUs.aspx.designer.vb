Namespace SolleVel.WebPages
    Public Class AboutUs
        Inherits ZenmeVo.SolleVel.BaseClasses.WebPage

        Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

        Protected WithEvents Europe As Global.System.Web.UI.WebControls.HyperLink

        Protected WithEvents HyperLink1 As Global.System.Web.UI.WebControls.HyperLink
    End Class
End Namespace
