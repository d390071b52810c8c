<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Areawindow.aspx.vb" Inherits="BPAMS.Common.ReconsileVerification" %>
<html>
<head id="Head1" runat="server"><title>Reconcile Challan</title>
<script type="text/javascript">
function el(id) { return document.getElementById(id); }
function SaveReconcile() {
    if (el('txtReconcileDt').value.replace(/\s/g, '') == '') { alert('Enter the reconciliation date.'); return; }
    el('hidReconcileDate').value = el('txtReconcileDt').value;
    window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('Save');
}
function clkClose() { window.close(); }
function clkCloseReload() { if (window.opener) window.opener.location.href = window.opener.location.href; window.close(); }
</script>
</head>
<body>
<form id="frmAddREconcile" runat="server">
<ralnetec:ToolBar ID="SeTb1" runat="server">
<ralnetec:ButtonItem ID="seTBSave" runat="server" Text="Save" Icons="save.gif" OnClickCall="javascript:SaveReconcile()" />
<ralnetec:ButtonItem ID="seTBClose" runat="server" Text="Close" Icons="close.gif" OnClickCall="javascript:clkClose()" />
</ralnetec:ToolBar>
<ralnetec:CaptionBar ID="CaptionBar1" runat="server" Text="Challan Payment" />
<table>
<tr><td>Challan No.</td><td><asp:Label ID="lblFileNo" runat="server" /></td></tr>
<tr><td>Amount</td><td><asp:Label ID="lblMemoAmount" runat="server" /></td></tr>
<tr><td>Mode of Payment</td><td><asp:Label ID="lblPaymentMode" runat="server" /></td></tr>
<tr><td>Payment Date</td><td><asp:Label ID="lblPaymentDate" runat="server" /></td></tr>
</table>
<asp:Panel ID="pnlBankDetails" runat="server" Visible="false">
<table>
<tr><td>Bank</td><td><asp:Label ID="lblBankName" runat="server" /></td><td>Branch</td><td><asp:Label ID="lblBankBranch" runat="server" /></td></tr>
<tr><td>Number</td><td><asp:Label ID="lblPayOrderNo" runat="server" /></td><td>Date</td><td><asp:Label ID="lblDate" runat="server" /></td></tr>
</table>
</asp:Panel>
<ralnetec:CaptionBar ID="CaptionBar2" runat="server" Text="Reconciliation" />
<table><tr><td>Reconciliation Date</td><td><asp:TextBox ID="txtReconcileDt" runat="server" /></td></tr></table>
<asp:HiddenField ID="hidReconcileDate" runat="server" />
<asp:HiddenField ID="hfVerificationDate" runat="server" />
<asp:HiddenField ID="hidParentPagePath" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
</form>
</body>
</html>
