Option Strict On
Option Explicit On


Namespace SolleVel.UserControls
Partial Public Class PSCatalogLinks

    '''<summary>
    '''dgCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dgCatalogLinks As Global.System.Web.UI.WebControls.DataList
End Class
End Namespace
