<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="PaymentList.aspx.vb" Inherits="BPAMS.Common.PaymentList" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head id="Head1" runat="server"><title>Payments</title>
<script type="text/javascript">
function el(id) { return document.getElementById(id); }
function withPath(sPath, sDefault) { return sPath != '' ? sPath : sDefault; }
function ShowChallanDetails(iChallanId, iProposalId) { window.open(withPath(el('hidDemandNotePath').value, 'challan_Finalization.aspx') + '?iChallanId=' + iChallanId + '&iID=' + iProposalId + '&iVal=1', 'Challan'); }
function ShowPaymentDetails(iChallanId, iProposalId) { window.open('PaymentRecipt.aspx?iID=' + iProposalId + '&ChallanID=' + iChallanId + '&iVal=0', 'Payment'); }
function ShowPaymentReciept(iChallanId, iProposalId) { window.open(withPath(el('hidRecieptPath').value, 'PaymentRecipt.aspx') + '?iID=' + iProposalId + '&ChallanID=' + iChallanId + '&iVal=5', 'Payment'); }
function SetDates() { el('hidDtFrom').value = el('txtDtFrom').value; el('hidDtTo').value = el('txtDtTO').value; return true; }
function keepOpen() { }
</script>
</head>
<body>
<form id="frmlistMemo" runat="server">
<uc:header ID="Header1" runat="server" />
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
<table>
<tr><td><asp:Label ID="lblBCPNo" runat="server" Text="File / Challan No." /></td><td><asp:TextBox ID="txtFileNo" runat="server" /></td>
<td>From</td><td><asp:TextBox ID="txtDtFrom" runat="server" /><asp:TextBox ID="hidDtFrom" runat="server" style="display:none" /></td>
<td>To</td><td><asp:TextBox ID="txtDtTO" runat="server" /><asp:TextBox ID="hidDtTo" runat="server" style="display:none" /></td>
<td><asp:LinkButton ID="btnGO" runat="server" Text="Go" OnClientClick="SetDates();" /></td></tr>
<tr><td colspan="7">Total: <asp:Label ID="lblTotalPraposals" runat="server" /></td></tr>
</table>
<ralnetec:CaptionBar ID="CaptionBar1" runat="server" Text="Challans" />
<FarPoint:FpSpread ID="fplistMemo" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="5" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='5'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;File No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Challan No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Date&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Amount&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Payment&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<asp:TextBox ID="hidRecieptPath" runat="server" style="display:none" />
<asp:TextBox ID="hidDemandNotePath" runat="server" style="display:none" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:LinkButton ID="lnkRefresh" runat="server" style="display:none" />
<asp:HiddenField ID="hfSearch" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
