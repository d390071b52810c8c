Option Strict On
Option Explicit On


Partial Public Class RejectionRemarks

    '''<summary>
    '''frmRejectionRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmRejectionRemarks As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''hidProposalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidProposalID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidPageHeader control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPageHeader As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidLblNameForRejectionInfinitive control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidLblNameForRejectionInfinitive As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidLblNameForRejectionActiveParticiple control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidLblNameForRejectionActiveParticiple As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidLblNameForRejectionNoun control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidLblNameForRejectionNoun As Global.System.Web.UI.WebControls.HiddenField
End Class
