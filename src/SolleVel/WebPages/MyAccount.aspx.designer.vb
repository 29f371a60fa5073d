Namespace SolleVel.WebPages
Partial Public Class MyAccount

    '''<summary>
    '''CheckoutMyAccount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CheckoutMyAccount As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''lnkSignOut control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkSignOut As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''MyError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MyError As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
