Option Strict On
Option Explicit On

Partial Public Class DownloadSpecs

    '''<summary>
    '''DownloadSpecs2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DownloadSpecs2 As Global.System.Web.UI.WebControls.HyperLink
End Class
