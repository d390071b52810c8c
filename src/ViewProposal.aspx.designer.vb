Partial Public Class ViewProposal
    Inherits System.Web.UI.Page

    '''<summary>
    '''btnReports control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnReports As Global.ralnetecControls.ralnetecControls.ButtonItem

    '''<summary>
    '''btnBack control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnBack As Global.ralnetecControls.ralnetecControls.ButtonItem

    '''<summary>
    '''seBtnAddDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents seBtnAddDoc As Global.ralnetecControls.ralnetecControls.ButtonItem

    '''<summary>
    '''IfBasic control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents IfBasic As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''RadMultiPage1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadMultiPage1 As Global.Telerik.WebControls.RadMultiPage

    '''<summary>
    '''PageViewMRTP control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PageViewMRTP As Global.Telerik.WebControls.PageView

    '''<summary>
    '''IframeProposalInformation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents IframeProposalInformation As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''PageViewDrawings control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PageViewDrawings As Global.Telerik.WebControls.PageView

    '''<summary>
    '''btnSaveAttachDwg control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSaveAttachDwg As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''btnSaveAttachDWGFile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSaveAttachDWGFile As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''trFilenetAttachments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trFilenetAttachments As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Button1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Button1 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnShowFilnetDrawings control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnShowFilnetDrawings As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''trAttachFram control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trAttachFram As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''ifrmAttachment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmAttachment As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ifrmAttachmentAdditional control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmAttachmentAdditional As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''tabAutoDcrFile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabAutoDcrFile As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''fpAttachment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpAttachment As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''PageViewDocuments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PageViewDocuments As Global.Telerik.WebControls.PageView

    '''<summary>
    '''ifrmDocuments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmDocuments As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''pnlDocControl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlDocControl As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Table4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Table4 As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Tr1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Tr1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''trFileRecChkBox control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trFileRecChkBox As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblHeadText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblHeadText As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''trFileRecChkBox1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trFileRecChkBox1 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblCommatext control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblCommatext As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tdrblFileReceived control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdrblFileReceived As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''rblFileReceived control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rblFileReceived As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lblDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDate As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tdReceivedOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdReceivedOn As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdReceivedOn1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdReceivedOn1 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdReceivedOn3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdReceivedOn3 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''txtProposalRecDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtProposalRecDate As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tdReceivedOn2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdReceivedOn2 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''btnConfirmFile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnConfirmFile As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSave As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''btnSave1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSave1 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnGetFolder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnGetFolder As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''pnlManDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlManDoc As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''DocumentChecklistMandatory control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DocumentChecklistMandatory As Global.BPAMS.Common.DocumentChecklist

    '''<summary>
    '''pnlOptDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlOptDoc As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''DocumentChecklistOptional control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DocumentChecklistOptional As Global.BPAMS.Common.DocumentChecklist

    '''<summary>
    '''pnlAllDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlAllDoc As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''DocumentChecklistAll control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DocumentChecklistAll As Global.BPAMS.Common.DocumentChecklist

    '''<summary>
    '''pnlNOCDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlNOCDoc As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''DocumentChecklistNOC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DocumentChecklistNOC As Global.BPAMS.Common.DocumentChecklist

    '''<summary>
    '''pnlAffDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlAffDoc As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''DocumentChecklistAffi control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DocumentChecklistAffi As Global.BPAMS.Common.DocumentChecklist

    '''<summary>
    '''PageViewFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PageViewFlow As Global.Telerik.WebControls.PageView

    '''<summary>
    '''fpProposalFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpProposalFlow As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''fpProposalFlowGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpProposalFlowGrid As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRemarks As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fpsUserRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpsUserRemarks As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''ifrmUserRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmUserRemarks As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''trOnlyRejectionRemarkSupporting control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trOnlyRejectionRemarkSupporting As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''trOnlyRejectionRemarkUsingTreeGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trOnlyRejectionRemarkUsingTreeGrid As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Td1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Td1 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''cellRejectionRemark control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cellRejectionRemark As Global.System.Web.UI.HtmlControls.HtmlTableCell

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
    '''ifrmRejectionRemark control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmRejectionRemark As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''tabDCRCellRejectionRemark control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabDCRCellRejectionRemark As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Td2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Td2 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Label1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''trDCRCellRejectionRemark control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trDCRCellRejectionRemark As Global.System.Web.UI.HtmlControls.HtmlTableRow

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
    '''PageViewPayment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PageViewPayment As Global.Telerik.WebControls.PageView

    '''<summary>
    '''fpChallanInformation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpChallanInformation As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''ucPaymentList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ucPaymentList As Global.BPAMS.Common.UC_PaymentList

    '''<summary>
    '''PageViewBuilding control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PageViewBuilding As Global.Telerik.WebControls.PageView

    '''<summary>
    '''IframeBuilding control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents IframeBuilding As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''buildingDet control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents buildingDet As Global.BPAMS.Common.UC_Tg_BldgDet

    '''<summary>
    '''PageViewDeneral control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PageViewDeneral As Global.Telerik.WebControls.PageView

    '''<summary>
    '''IframePlot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents IframePlot As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''PageViewAreaDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PageViewAreaDetails As Global.Telerik.WebControls.PageView

End Class
