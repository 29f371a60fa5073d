Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class WaterSnow

    '''<summary>
    '''KawasakiCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents KawasakiCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''SeaDooCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SeaDooCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''YamahaCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents YamahaCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks

    '''<summary>
    '''SkiDooCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SkiDooCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks
End Class
End Namespace
