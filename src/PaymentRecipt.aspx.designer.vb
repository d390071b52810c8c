Partial Public Class PaymentRecipt

    '''<summary>
    '''frmPaymentRecipt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmPaymentRecipt As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''SetB control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SetB As Global.ralnetecControls.ralnetecControls.ToolBar

    '''<summary>
    '''btnSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSave As Global.ralnetecControls.ralnetecControls.ButtonItem

    '''<summary>
    '''btnVerify control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnVerify As Global.ralnetecControls.ralnetecControls.ButtonItem

    '''<summary>
    '''btnClose control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnClose As Global.ralnetecControls.ralnetecControls.ButtonItem

    '''<summary>
    '''CaptionBar1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CaptionBar1 As Global.ralnetecControls.ralnetecControls.CaptionBar

    '''<summary>
    '''lblError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblChallanNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblChallanNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cboSelectChallan control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboSelectChallan As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lblPaymentNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPaymentNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblBCPNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblBCPNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblVPNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblVPNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblTotalAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblTotalAmount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtPayableAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtPayableAmount As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblPaidAmt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPaidAmt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''trMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trMode As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''rdoCash control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rdoCash As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton

    '''<summary>
    '''lblCash control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblCash As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rdochq control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rdochq As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton

    '''<summary>
    '''lblModeOfPay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblModeOfPay As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rdodd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rdodd As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton

    '''<summary>
    '''Lbldd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lbldd As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rdOnlinePayment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rdOnlinePayment As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton

    '''<summary>
    '''lblOnlinePayment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOnlinePayment As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rdPayorder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rdPayorder As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton

    '''<summary>
    '''lblPayorder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPayorder As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''trDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trDate As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''txtDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDate As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''trClient control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trClient As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblHeadingName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblHeadingName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtReceiptNumber control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceiptNumber As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''trChequekNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trChequekNo As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblDDPayNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDDPayNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtPayOrderNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtPayOrderNo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''cboBankName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboBankName As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''txtChequeBank control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtChequeBank As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtChequeBranch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtChequeBranch As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblChallanScanCopy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblChallanScanCopy As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnScanCopy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnScanCopy As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''hidPaymentMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPaymentMode As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''RadAjaxManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager

    '''<summary>
    '''hidProposalDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidProposalDate As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidScanCopyAttach control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidScanCopyAttach As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidTotalAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidTotalAmount As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidTotalAmtPaid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidTotalAmtPaid As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidProposalId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidProposalId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidChallanID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidChallanID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDate As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidToDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidToDate As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidMode As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidtxtDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidtxtDate As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidUseBankMaster control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidUseBankMaster As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidUseFancyBox control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidUseFancyBox As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''ShowBankDetailsForCash control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ShowBankDetailsForCash As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidMinPayableAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidMinPayableAmount As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidchkPartialPayment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidchkPartialPayment As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hdnGridXML control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdnGridXML As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidShowNEFTLabel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidShowNEFTLabel As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidRecordSubtype control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidRecordSubtype As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidActScanCopyAttach control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidActScanCopyAttach As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidPaymentAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPaymentAmount As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidlblDDPayNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidlblDDPayNo As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidPartialPaymentCreatorDeginID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPartialPaymentCreatorDeginID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidParentPagePath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidParentPagePath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidisParentRefreshed control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidisParentRefreshed As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidChallanType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidChallanType As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidClientSpecificChallanReceipt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidClientSpecificChallanReceipt As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''trPaymentHistory control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trPaymentHistory As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRemarks As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fpsPaymentHistory control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fpsPaymentHistory As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''AjaxLP control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents AjaxLP As Global.Telerik.WebControls.AjaxLoadingPanel
End Class
