<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="PayLst_Tg.aspx.vb" Inherits="BPAMS.Common.PayLst_Tg" %>
<html>
<head runat="server"><title>Payments</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function el(id) { return document.getElementById(id); }
function LoadPayment(bRefresh) { if (bRefresh) location.href = location.href; }
function HideFileNoCol() { var g = window.Grids && Grids[0]; if (g && g.HideCol) g.HideCol('FileNo'); }
function OpenChallan(Row) { window.open('PaymentRecipt.aspx?iID=' + Row.ProposalID + '&ChallanID=' + Row.ChallanID + '&iVal=0&isPReditect=' + el('hidisPReditect').value, 'Payment'); }
function OpenProposal(Row) { if (el('hidisPReditect').value == '1') window.open(el('hidParentPagePath').value, '_parent'); }
function ChallanAction(Row) {
    if (Row.ChallanStatus == 'Verify') { el('hidChallanId').value = Row.ChallanID; window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('Verify'); }
    else if (Row.ChallanStatus == 'Receipt') window.open('PaymentRecipt.aspx?iID=' + Row.ProposalID + '&ChallanID=' + Row.ChallanID + '&iVal=5', 'Payment');
    else OpenChallan(Row);
}
</script>
</head>
<body>
<form id="frmlistMemo" runat="server">
<asp:Label ID="lblFrom" runat="server" Font-Bold="true" />
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
<bdo Layout_Url="<%= HidPaymentXMLPath.Value %>" Data_Url="<%= HidPaymentWSPath.Value %>/GetPaymentList" Data_Method="Post"
 Data_Param_ChallanType="<%= hidChallanType.Value %>" Data_Param_Flag="<%= hidFlag.Value %>" Data_Param_isPReditect="<%= hidisPReditect.Value %>"></bdo>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:HiddenField ID="hidRecieptPath" runat="server" />
<asp:HiddenField ID="hidDemandNotePath" runat="server" />
<asp:HiddenField ID="hidChallanType" runat="server" />
<asp:HiddenField ID="hidFlag" runat="server" />
<asp:HiddenField ID="hidRedirectionFlag" runat="server" />
<asp:HiddenField ID="hidisPReditect" runat="server" />
<asp:HiddenField ID="hidParentPagePath" runat="server" />
<asp:HiddenField ID="hidChallanId" runat="server" />
<asp:HiddenField ID="HidPaymentXMLPath" runat="server" />
<asp:HiddenField ID="HidPaymentWSPath" runat="server" />
<asp:HiddenField ID="hidOrgName" runat="server" />
<asp:HiddenField ID="hidPayLstTgGridXML" runat="server" />
<asp:HiddenField ID="hidecols" runat="server" />
<asp:HiddenField ID="HiArchitectID" runat="server" />
<asp:HiddenField ID="HidAdditionalAssistantEngineer" runat="server" />
<asp:HiddenField ID="HidiDesignationID" runat="server" />
<asp:HiddenField ID="edit" runat="server" />
</form>
</body>
</html>
