<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="PaymentRecipt.aspx.vb" Inherits="BPAMS.Common.PaymentRecipt" %>
<html>
<head runat="server"><title>Payment Receipt</title>
<script type="text/javascript">
function el(id) { return document.getElementById(id); }
function AjaxRequest(arg) { window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest(arg); }
function UserAlert(s) { alert(s); }
function ShowchequedraftDetails() {
    var cash = el('rdoCash') && el('rdoCash').checked;
    el('trChequekNo').style.display = (cash && el('ShowBankDetailsForCash').value != '1') ? 'none' : '';
}
function OnTextChanged() {
    var a = parseFloat(el('txtPayableAmount').value) || 0, t = parseFloat(el('hidTotalAmount').value) || 0, p = parseFloat(el('hidTotalAmtPaid').value) || 0;
    if (a <= 0 || a > t - p) { alert('Enter an amount up to ' + (t - p) + '.'); el('txtPayableAmount').value = t - p; a = t - p; }
    el('hidPaymentAmount').value = a;
}
function SavePayment() {
    if (el('cboSelectChallan').value == '-1') { alert('Please select challan No!'); return; }
    var cash = el('rdoCash') && el('rdoCash').checked;
    if (!cash && el('txtPayOrderNo').value.replace(/\s/g, '') == '') { alert('Enter the ' + el('lblDDPayNo').innerHTML + '.'); return; }
    el('hidtxtDate').value = el('txtDate').value;
    AjaxRequest('Save');
}
function VerifyPayment() { AjaxRequest('Verify'); }
function ReloadParent() { if (window.opener) window.opener.location.href = window.opener.location.href; }
function RefreshParentWindow(sPath) { ReloadParent(); location.href = sPath; }
function CloseWindow() { window.close(); }
function AttachScanCopy() { window.open('CommonAttachmentFiles.aspx?iRecordID=' + el('hidChallanID').value + '&iRecordType=9&iProposalID=' + el('hidProposalId').value, 'ScanCopy'); }
</script>
</head>
<body onload="ShowchequedraftDetails()">
<form id="frmPaymentRecipt" runat="server">
<ralnetec:ToolBar ID="SetB" runat="server">
<ralnetec:ButtonItem ID="btnSave" runat="server" Text="Save" Icons="save.gif" OnClickCall="javascript:SavePayment()" />
<ralnetec:ButtonItem ID="btnVerify" runat="server" Text="Verify" Icons="verify.gif" OnClickCall="javascript:VerifyPayment()" />
<ralnetec:ButtonItem ID="btnClose" runat="server" Text="Close" Icons="close.gif" OnClickCall="javascript:CloseWindow()" />
</ralnetec:ToolBar>
<ralnetec:CaptionBar ID="CaptionBar1" runat="server" Text="Payment Receipt" />
<asp:Label ID="lblError" runat="server" ForeColor="Red" />
<table>
<tr><td><asp:Label ID="lblChallanNo" runat="server" /></td><td><asp:DropDownList ID="cboSelectChallan" runat="server" AutoPostBack="True" /><asp:Label ID="lblPaymentNo" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblBCPNo" runat="server" /></td><td><asp:Label ID="lblVPNo" runat="server" /></td></tr>
<tr><td>Total Amount</td><td><asp:Label ID="lblTotalAmount" runat="server" /></td></tr>
<tr><td>Payable Amount</td><td><asp:TextBox ID="txtPayableAmount" runat="server" /></td></tr>
<tr><td>Paid Amount</td><td><asp:Label ID="lblPaidAmt" runat="server" /></td></tr>
<tr id="trMode" runat="server"><td>Mode of Payment</td><td>
<input type="radio" id="rdoCash" runat="server" name="rdoModeofpayment" value="0" checked="true" onclick="ShowchequedraftDetails()" /><asp:Label ID="lblCash" runat="server" Text="Cash" />
<input type="radio" id="rdochq" runat="server" name="rdoModeofpayment" value="1" onclick="ShowchequedraftDetails()" /><asp:Label ID="lblModeOfPay" runat="server" Text="Cheque" />
<input type="radio" id="rdodd" runat="server" name="rdoModeofpayment" value="2" onclick="ShowchequedraftDetails()" /><asp:Label ID="Lbldd" runat="server" Text="Demand Draft" />
<input type="radio" id="rdOnlinePayment" runat="server" visible="false" name="rdoModeofpayment" value="3" onclick="ShowchequedraftDetails()" /><asp:Label ID="lblOnlinePayment" runat="server" Visible="false" Text="Online" />
<input type="radio" id="rdPayorder" runat="server" visible="false" name="rdoModeofpayment" value="4" onclick="ShowchequedraftDetails()" /><asp:Label ID="lblPayorder" runat="server" Visible="false" Text="Pay Order" />
</td></tr>
<tr id="trDate" runat="server"><td>Date</td><td><asp:TextBox ID="txtDate" runat="server" /></td></tr>
<tr id="trClient" runat="server"><td><asp:Label ID="lblHeadingName" runat="server" Text="Receipt Number" /></td><td><asp:TextBox ID="txtReceiptNumber" runat="server" /></td></tr>
<tr id="trChequekNo" runat="server"><td><asp:Label ID="lblDDPayNo" runat="server" Text="Cheque No." /></td><td><asp:TextBox ID="txtPayOrderNo" runat="server" /></td>
<td>Bank</td><td><asp:DropDownList ID="cboBankName" runat="server" Visible="false" /><asp:TextBox ID="txtChequeBank" runat="server" /></td>
<td>Branch</td><td><asp:TextBox ID="txtChequeBranch" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblChallanScanCopy" runat="server" Text="Scan Copy" /></td><td><input type="button" id="btnScanCopy" runat="server" value="Attach" onclick="AttachScanCopy()" /></td></tr>
<tr id="trPaymentHistory" runat="server"><td colspan="6"><asp:Label ID="lblRemarks" runat="server" Text="No payment yet." />
<FarPoint:FpSpread ID="fpsPaymentHistory" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="4" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='4'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Receipt No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Reconcile Date&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Amount&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Payment Mode&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr>
</table>
<input type="hidden" id="hidPaymentMode" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<radA:AjaxLoadingPanel ID="AjaxLP" runat="server" />
<asp:HiddenField ID="hidProposalDate" runat="server" />
<asp:HiddenField ID="HidScanCopyAttach" runat="server" />
<asp:HiddenField ID="hidTotalAmount" runat="server" />
<asp:HiddenField ID="hidTotalAmtPaid" runat="server" />
<asp:HiddenField ID="hidProposalId" runat="server" />
<asp:HiddenField ID="hidChallanID" runat="server" />
<asp:HiddenField ID="hidDate" runat="server" />
<asp:HiddenField ID="hidToDate" runat="server" />
<asp:HiddenField ID="hidMode" runat="server" />
<asp:HiddenField ID="hidtxtDate" runat="server" />
<asp:HiddenField ID="hidUseBankMaster" runat="server" />
<asp:HiddenField ID="hidUseFancyBox" runat="server" />
<asp:HiddenField ID="ShowBankDetailsForCash" runat="server" />
<asp:HiddenField ID="hidMinPayableAmount" runat="server" />
<asp:HiddenField ID="hidchkPartialPayment" runat="server" />
<asp:HiddenField ID="hdnGridXML" runat="server" />
<asp:HiddenField ID="hidShowNEFTLabel" runat="server" />
<asp:HiddenField ID="hidRecordSubtype" runat="server" />
<asp:HiddenField ID="HidActScanCopyAttach" runat="server" />
<asp:HiddenField ID="hidPaymentAmount" runat="server" />
<asp:HiddenField ID="HidlblDDPayNo" runat="server" />
<asp:HiddenField ID="hidPartialPaymentCreatorDeginID" runat="server" />
<asp:HiddenField ID="hidParentPagePath" runat="server" />
<asp:HiddenField ID="hidisParentRefreshed" runat="server" />
<asp:HiddenField ID="hidChallanType" runat="server" />
<asp:HiddenField ID="hidClientSpecificChallanReceipt" runat="server" Value="0" />
</form>
</body>
</html>
