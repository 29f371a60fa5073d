Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class WristPinSearch

    '''<summary>
    '''frmPinSearch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmPinSearch As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''pnlSearchPins control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlSearchPins As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''txtPinDiameter control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtPinDiameter As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''radPinDiaUnitIn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radPinDiaUnitIn As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''radPinDiaUnitMM control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radPinDiaUnitMM As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''btnSearchPins control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSearchPins As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''lblError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pnlPinSearch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlPinSearch As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''repPinGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents repPinGrid As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''lblRetainingClipError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRetainingClipError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pnlRetainingClipSearch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlRetainingClipSearch As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''repRetainingClipGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents repRetainingClipGrid As Global.System.Web.UI.WebControls.Repeater
End Class
End Namespace
