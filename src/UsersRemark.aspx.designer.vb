Option Strict On
Option Explicit On


Partial Public Class UsersRemark

    '''<summary>
    '''frmUsersRemark control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmUsersRemark As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''hidMessageID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidMessageID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidProposalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidProposalID As Global.System.Web.UI.WebControls.HiddenField
End Class
