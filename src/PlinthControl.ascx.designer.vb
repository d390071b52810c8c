Option Strict On
Option Explicit On


Partial Public Class PlinthControl

    '''<summary>
    '''lblVPNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblVPNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblCCNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblCCNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblInwardDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblInwardDate As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblCCDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblCCDate As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblPropertyAddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPropertyAddress As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblArchName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblArchName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tbTMC1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbTMC1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
End Class
