Option Strict On
Option Explicit On


Partial Public Class challan_Finalization

    '''<summary>
    '''frmChallan_Finalization control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmChallan_Finalization As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''lblAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAmount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''hidClientPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidClientPath As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hidChallanId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidChallanId As Global.System.Web.UI.WebControls.TextBox
End Class
