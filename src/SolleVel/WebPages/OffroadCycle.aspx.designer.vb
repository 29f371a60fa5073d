Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class OffroadCycle
    Inherits BaseClasses.WebPage

    '''<summary>
    '''GasGasCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GasGasCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''CatalogLinks2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CatalogLinks2 As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''HusabergCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HusabergCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''HusqvarnaCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HusqvarnaCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''KawasakiCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents KawasakiCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''KTMCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents KTMCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''SuzukiCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SuzukiCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''YamahaCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents YamahaCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks
End Class
End Namespace
