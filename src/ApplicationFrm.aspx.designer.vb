Partial Public Class ApplicationFrm

    '''<summary>
    '''Head1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''dvApprovalTimeLimit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dvApprovalTimeLimit As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblApprovalTimeLimit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblApprovalTimeLimit As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tabPlotDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabPlotDetails As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''liPlotDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liPlotDetails As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''liApplicantInfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liApplicantInfo As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''liDrawings control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liDrawings As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''liDocuments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liDocuments As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''tabAreaDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabAreaDetails As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''liAreaDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liAreaDetails As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''liBuildingDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liBuildingDetails As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''tabpaymentDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabpaymentDetails As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''liPaymentDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liPaymentDetails As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''liProposalFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liProposalFlow As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''liUsersRemark control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents liUsersRemark As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''hidCaseType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidCaseType As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidArcId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidArcId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''dvToolbar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dvToolbar As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ToolbarControl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolbarControl As Global.BPAMS.Common.UC_Toolbar

    '''<summary>
    '''dvFileInfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dvFileInfo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblFileNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblFileNo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblProposalDt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblProposalDt As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblApplicant control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblApplicant As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblScrutiny control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblScrutiny As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblStatus As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ifrmProjectInfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmProjectInfo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ifrmApplicantInfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmApplicantInfo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ifrmDrawings control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmDrawings As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ifrmDocuments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmDocuments As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''IfrmPlotDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents IfrmPlotDetails As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ifrmAreaDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmAreaDetails As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ifrmBuildingDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmBuildingDetails As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ifrmProposalFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmProposalFlow As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''PaymentDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PaymentDetails As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''UsersRemark control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents UsersRemark As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''IframeUsersRemark control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents IframeUsersRemark As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''hidCleintProposalPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidCleintProposalPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidClientPathPlotDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidClientPathPlotDetails As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidClientPathLandAreaDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidClientPathLandAreaDetails As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hdnProposal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdnProposal As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HdnArchDsgId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnArchDsgId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''ucPaymentList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ucPaymentList As Global.BPAMS.Common.UC_PaymentList
End Class
