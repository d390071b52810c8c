Option Strict On
Option Explicit On


Partial Public Class TopMenuRalravik

    '''<summary>
    '''RadMenu1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadMenu1 As Global.Telerik.WebControls.RadMenu
End Class
