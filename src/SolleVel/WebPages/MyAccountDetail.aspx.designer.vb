Option Strict On
Option Explicit On

Namespace SolleVel.WebPages

Partial Public Class CustomerDetailsPage

    '''<summary>
    '''MyAccountDetail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MyAccountDetail As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''MyError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MyError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtBillFirstName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBillFirstName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvBillFirstName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvBillFirstName As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtBillLastName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBillLastName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvBillLastName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvBillLastName As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtBillAddr1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBillAddr1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvBillAddr1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvBillAddr1 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtBillAddr2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBillAddr2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtBillCity control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBillCity As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvBillCity control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvBillCity As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ddlBillCountryID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlBillCountryID As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cmbBillStateProvince control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmbBillStateProvince As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rfvBillStateProvince control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvBillStateProvince As Global.System.Web.UI.WebControls.RegularExpressionValidator

    '''<summary>
    '''txtBillPostalCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBillPostalCode As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvBillPostalCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvBillPostalCode As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtBillEmail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBillEmail As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvBillEmail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvBillEmail As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtBillPhone control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBillPhone As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvBillPhone control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvBillPhone As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''plcHiddenCustomerInfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcHiddenCustomerInfo As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''ddlCompanyID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlCompanyID As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''txtERPCustID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtERPCustID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''btnImportERP control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnImportERP As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''txtMASCustID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtMASCustID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''chkApprovedDealer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkApprovedDealer As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''btnSaveDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSaveDetails As Global.System.Web.UI.WebControls.ImageButton
End Class
End Namespace
