Option Strict On
Option Explicit On


Namespace SolleVel.WebPages
Partial Public Class HarleyDavidson

    '''<summary>
    '''HarleyDavidsonCatalogLinks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HarleyDavidsonCatalogLinks As Global.ZenmeVo.SolleVel.UserControls.PSCatalogLinks
End Class
End Namespace
