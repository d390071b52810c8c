Option Strict On
Option Explicit On

Partial Public Class ProposalDetails

    '''<summary>
    '''lblProposalNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblProposalNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblCaseType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblCaseType As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblArea control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblArea As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWardCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWardCode As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWardName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWardName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tbAMC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbAMC As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''tbPMC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbPMC As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''tbPMC1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbPMC1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''tbTMC1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbTMC1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblSectorCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblSectorCode As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblSectorName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblSectorName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tbAMC1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbAMC1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''tbTMC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbTMC As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbltxtSectorCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbltxtSectorCode As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbltxtSectorName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbltxtSectorName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblProposalHead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblProposalHead As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblAreaText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAreaText As Global.System.Web.UI.WebControls.Label
End Class
