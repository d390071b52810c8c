Option Strict On
Option Explicit On


Partial Public Class DocumentChecklistGrid

    '''<summary>
    '''DocAttachedM control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DocAttachedM As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''hidDocAttachRowID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDocAttachRowID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDocAttachFilePath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDocAttachFilePath As Global.System.Web.UI.WebControls.HiddenField
End Class
