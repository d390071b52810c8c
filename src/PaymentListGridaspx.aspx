<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="PaymentListGridaspx.aspx.vb" Inherits="BPAMS.Common.PaymentListGridaspx" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head id="Head1" runat="server"><title>Payments</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function el(id) { return document.getElementById(id); }
function OpenChallan(Row) { window.open('PaymentRecipt.aspx?iID=' + Row.ProposalID + '&ChallanID=' + Row.ChallanID + '&iVal=0', 'Payment'); }
function OpenProposal(Row) { }
function ChallanAction(Row) { OpenChallan(Row); }
function Search() {
    el('hidDtFrom').value = el('txtDtFrom').value; el('hidDtTo').value = el('txtDtTO').value;
    var g = el('bdoPayments');
    g.setAttribute('Data_Param_isFromDate', el('txtDtFrom').value); g.setAttribute('Data_Param_isToDate', el('txtDtTO').value);
    g.setAttribute('Data_Param_isBCPNO', el('txtFileNo').value);
    if (window.Grids && Grids[0] && Grids[0].Reload) Grids[0].Reload(); else __doPostBack('', '');
    return false;
}
</script>
</head>
<body>
<form id="frmlistMemo" runat="server">
<uc:header ID="Header1" runat="server" />
<table>
<tr><td><asp:Label ID="lblBCPNo" runat="server" /></td><td><asp:TextBox ID="txtFileNo" runat="server" /></td>
<td>From</td><td><asp:TextBox ID="txtDtFrom" runat="server" /><asp:HiddenField ID="hidDtFrom" runat="server" /></td>
<td>To</td><td><asp:TextBox ID="txtDtTO" runat="server" /><asp:HiddenField ID="hidDtTo" runat="server" /></td>
<td><input type="button" value="Go" onclick="Search()" /></td></tr>
</table>
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
<bdo id="bdoPayments" Layout_Url="DataServices/PaymentHeader.xml" Data_Url="DataServices/Challan.asmx/GetPaymentGridList" Data_Method="Post"
 Data_Param_ChallanType="<%= hidChallanType.Value %>" Data_Param_Flag="<%= hidFlag.Value %>" Data_Param_isPReditect="0"
 Data_Param_isToDate="<%= hidDtTo.Value %>" Data_Param_isFromDate="<%= hidDtFrom.Value %>" Data_Param_isBCPNO="<%= txtFileNo.Text %>"></bdo>
<asp:HiddenField ID="hidRecieptPath" runat="server" />
<asp:HiddenField ID="hidDemandNotePath" runat="server" />
<asp:HiddenField ID="hidChallanType" runat="server" />
<asp:HiddenField ID="hidFlag" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
