Namespace SolleVel.WebPages
Partial Public Class CheckoutShippingOptions

    '''<summary>
    '''MyError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MyError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''CheckoutBillShipForm control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CheckoutBillShipForm As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''rblShippingOptions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rblShippingOptions As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''rfvShippingOptions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvShippingOptions As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''chkPreferredCarrier control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkPreferredCarrier As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''chkCollectAccount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkCollectAccount As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chkOvernightSat control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkOvernightSat As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chkOvernightAM control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkOvernightAM As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chkShipComplete control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkShipComplete As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''pnlIntlShipping control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlIntlShipping As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''MyList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MyList As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''lblEstShipDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblEstShipDate As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnContinueCheckout control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnContinueCheckout As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''CheckoutCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CheckoutCode As Global.System.Web.UI.WebControls.TextBox
End Class
End Namespace
