Option Strict On
Option Explicit On

Namespace SolleVel.WebPages
Partial Public Class DisplayCatalog

    '''<summary>
    '''litDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litDescription As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litKeywords control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litKeywords As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litBanner control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litBanner As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcAutoMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcAutoMenu As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''litAutoTabStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litAutoTabStart As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litAutoTabEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litAutoTabEnd As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcSportCompactMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcSportCompactMenu As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''litSportCompactTabStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportCompactTabStart As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litSportCompactTabEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportCompactTabEnd As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcSportCompactEUMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcSportCompactEUMenu As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''litSportCompactEUTabStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportCompactEUTabStart As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litSportCompactEUTabEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportCompactEUTabEnd As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcSportStreetMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcSportStreetMenu As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''litSportStreetTabStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportStreetTabStart As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litSportStreetTabEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportStreetTabEnd As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcSportOffroadMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcSportOffroadMenu As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''litSportOffroadTabStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportOffroadTabStart As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litSportOffroadTabEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportOffroadTabEnd As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcSportATVMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcSportATVMenu As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''litSportATVTabStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportATVTabStart As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litSportATVTabEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportATVTabEnd As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcSportWaterSnowMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcSportWaterSnowMenu As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''litSportWaterSnowTabStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportWaterSnowTabStart As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litSportWaterSnowTabEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportWaterSnowTabEnd As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcSportHarleyMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcSportHarleyMenu As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''litSportHarleyTabStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportHarleyTabStart As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litSportHarleyTabEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSportHarleyTabEnd As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcSRPMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcSRPMenu As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''litSRPTabStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSRPTabStart As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litSRPTabEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSRPTabEnd As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcSRPPROMenu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcSRPPROMenu As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''litSRPPROTabStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSRPPROTabStart As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litSRPPROTabEnd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litSRPPROTabEnd As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''plcPSCatalogList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcPSCatalogList As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''frmPSCatalogSelect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmPSCatalogSelect As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''imgTabImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgTabImage As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''ddlCatalogList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlCatalogList As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''plcCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcCatalogLinks As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''dgCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dgCatalogLinks As Global.System.Web.UI.WebControls.DataList

    '''<summary>
    '''litGroupName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litGroupName As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''litGroupDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents litGroupDescription As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''lblGridTypeID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblGridTypeID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''imgGroupImage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgGroupImage As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''ParentData control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ParentData As Global.System.Web.UI.WebControls.DataList
End Class
End Namespace
