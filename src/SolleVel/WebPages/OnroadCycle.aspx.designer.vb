Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class OnroadCycle

    '''<summary>
    '''ApriliaCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ApriliaCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''DucatiCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DucatiCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''HondaCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HondaCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''KawasakiCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents KawasakiCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''SuzukiCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SuzukiCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''TriumphCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TriumphCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''VictoryCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VictoryCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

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
