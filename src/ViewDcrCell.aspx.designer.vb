Option Strict On
Option Explicit On

Partial Public Class ViewDcrCell
    Inherits System.Web.UI.Page

    '''<summary>
    '''tdfpsUserRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdfpsUserRemarks As Global.System.Web.UI.HtmlControls.HtmlTableCell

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
    '''tdlblRRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdlblRRemarks As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblRRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRRemarks As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tdFpRejectionRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdFpRejectionRemarks As Global.System.Web.UI.HtmlControls.HtmlTableCell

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
    '''pnlAutoDCRFiles control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlAutoDCRFiles As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''tabHAutoDcrFile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabHAutoDcrFile As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''cellHAutoDcrFile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cellHAutoDcrFile As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tabAutoDcrFile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabAutoDcrFile As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Label1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tdfpAttachment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdfpAttachment As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''fpAttachment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpAttachment As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''trHProposalFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trHProposalFlow As Global.System.Web.UI.HtmlControls.HtmlTableRow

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
    '''ifrmFlow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ifrmFlow As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''trHProposalFlowH control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trHProposalFlowH As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''tabHProposalDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabHProposalDetails As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''cellHProposalDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cellHProposalDetails As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''IframePropDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents IframePropDetails As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''tabHDocument1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabHDocument1 As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''cellHDocument1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cellHDocument1 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''pnlManDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlManDoc As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''fpMandatoryDocuments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpMandatoryDocuments As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''pnlOptDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlOptDoc As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''fpOptionalDocuments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpOptionalDocuments As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''pnlAllDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlAllDoc As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''FpAllDocuments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents FpAllDocuments As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''pnlClientDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlClientDoc As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''iframeClientDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents iframeClientDoc As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''tabHMemo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabHMemo As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''cellHMemo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cellHMemo As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tabMemo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabMemo As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''tdfpChallanInformation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdfpChallanInformation As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''fpChallanInformation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpChallanInformation As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''lblErrorMsg control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblErrorMsg As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''RadAjaxManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager

    '''<summary>
    '''hidSheet control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidSheet As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidPrintFeesPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPrintFeesPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDesignationID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDesignationID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidBCPNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidBCPNo As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidProposalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidProposalID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidsTempNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidsTempNo As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidMsgID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidMsgID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidProposalStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidProposalStatus As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''txtarchID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtarchID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDWGSubStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDWGSubStatus As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidsCase control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidsCase As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidCaseCategory control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidCaseCategory As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidActionID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidActionID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidArchitectname control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidArchitectname As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidAttachedCnt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidAttachedCnt As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidManDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidManDoc As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidPaymentStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPaymentStatus As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidFileNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidFileNo As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidPermission control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPermission As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Attached control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Attached As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''hidDocAttachRowID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDocAttachRowID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''DocAttachedM control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DocAttachedM As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''DocAttachedO control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DocAttachedO As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''DocAttachedA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DocAttachedA As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''hidAutoDCRRun control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidAutoDCRRun As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidAllChallan control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidAllChallan As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hisStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hisStatus As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidMode As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidFlowId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidFlowId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidVPNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidVPNo As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDataXML control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDataXML As Global.System.Web.UI.WebControls.HiddenField
End Class
