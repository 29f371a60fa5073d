Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class ATV
    Inherits BaseClasses.WebPage

    '''<summary>
    '''ArcticCatCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ArcticCatCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''BombardierCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BombardierCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''HondaCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HondaCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''JohnDeereCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents JohnDeereCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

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
    '''PolarisCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PolarisCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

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
