Option Strict On
Option Explicit On

Partial Public Class ListProposalPRIRIVIA

    '''<summary>
    '''lblTotalProposals control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblTotalProposals As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fplistProposal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fplistProposal As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''lblerror control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblerror As Global.System.Web.UI.WebControls.Label
End Class
