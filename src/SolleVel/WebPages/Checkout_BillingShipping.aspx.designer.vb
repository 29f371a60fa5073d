Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class CheckoutBillingShipping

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
    '''pnlCustomPO control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlCustomPO As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''txtPONumber control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtPONumber As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pnlBillFavAddr control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlBillFavAddr As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''ddlBillFavAddr control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlBillFavAddr As Global.System.Web.UI.WebControls.DropDownList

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
    '''chkShipToBilling control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkShipToBilling As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''pnlShipFavAddr control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlShipFavAddr As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''ddlShipFavAddr control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlShipFavAddr As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''txtShipFirstName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtShipFirstName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvShipFirstName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvShipFirstName As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtShipLastName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtShipLastName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvShipLastName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvShipLastName As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtShipAddr1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtShipAddr1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvShipAddr1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvShipAddr1 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtShipAddr2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtShipAddr2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtShipCity control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtShipCity As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvShipCity control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvShipCity As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ddlShipCountryID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlShipCountryID As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cmbShipStateProvince control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmbShipStateProvince As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rfvShipStateProvince control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvShipStateProvince As Global.System.Web.UI.WebControls.RegularExpressionValidator

    '''<summary>
    '''txtShipPostalCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtShipPostalCode As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvShipPostalCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvShipPostalCode As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtShipEmail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtShipEmail As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvShipEmail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvShipEmail As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''txtShipPhone control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtShipPhone As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvShipPhone control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfvShipPhone As Global.System.Web.UI.WebControls.RequiredFieldValidator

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

    '''<summary>
    '''DealerCheckout control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DealerCheckout As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MASCustID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MASCustID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MASCreditLimitUsed control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MASCreditLimitUsed As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MASShipMethKey control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MASShipMethKey As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MASPmtTermsKey control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MASPmtTermsKey As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TaxExempt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TaxExempt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''FreeUpgradeShipping control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents FreeUpgradeShipping As Global.System.Web.UI.WebControls.TextBox
End Class
End Namespace
