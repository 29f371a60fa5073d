Namespace SolleVel.WebPages
Partial Public Class RingSearch

    '''<summary>
    '''frmRingSearch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmRingSearch As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''pnlSearchKits control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlSearchKits As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''txtRingSetBoreSize control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtRingSetBoreSize As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''radRingSetUnitIn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radRingSetUnitIn As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''radRingSetUnitMM control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radRingSetUnitMM As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''btnSearchKits control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSearchKits As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''pnlSearchSingles control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlSearchSingles As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''txtSingleRingBoreSize control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtSingleRingBoreSize As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''radSingleRingUnitIn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radSingleRingUnitIn As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''radSingleRingUnitMM control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radSingleRingUnitMM As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''ddlSingleRingType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlSingleRingType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''btnSearchSingles control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSearchSingles As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''lblError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pnlRingKitSearch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlRingKitSearch As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''repRingKitGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents repRingKitGrid As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''pnlRingSingleSearch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlRingSingleSearch As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''repRingSingleGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents repRingSingleGrid As Global.System.Web.UI.WebControls.Repeater
End Class
End Namespace
