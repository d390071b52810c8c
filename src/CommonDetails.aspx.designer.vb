Partial Public Class CommonDetails

    '''<summary>
    '''frmCommonDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmCommonDetails As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''tabHRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabHRemarks As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''cellHRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cellHRemarks As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''idremark control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents idremark As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRemarks As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''idfpSpread control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents idfpSpread As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''fpsUserRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpsUserRemarks As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''tr_Head control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_Head As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''tabHRRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabHRRemarks As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''cellHRRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cellHRRemarks As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblRejectionRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRejectionRemarks As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tabRRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabRRemarks As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lblRRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRRemarks As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''FpRejectionRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents FpRejectionRemarks As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''tr6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr6 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''pnlProposalFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlProposalFlow As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''tabHProposalFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabHProposalFlow As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''cellHProposalFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cellHProposalFlow As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tabProposalFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabProposalFlow As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''ifrmFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmFlow As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''tabProposalFlow1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabProposalFlow1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''pnlScrutinyRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlScrutinyRemarks As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''trDRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trDRemarks As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''tabHDRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabHDRemarks As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''cellHDRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cellHDRemarks As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lbldcr control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbldcr As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''trDRemarks1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trDRemarks1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''tabDRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabDRemarks As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lblDRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDRemarks As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fpDCRRemark control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpDCRRemark As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''trDRemarks2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trDRemarks2 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''hidColor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidColor As Global.System.Web.UI.WebControls.HiddenField
End Class
