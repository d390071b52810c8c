<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="mainPage.aspx.vb" Inherits="BPAMS.Common.mainPage" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Challan</title>
<script type="text/javascript">
function qs(name) { var m = new RegExp('[?&]' + name + '=([^&]*)', 'i').exec(location.search); return m ? m[1] : ''; }
function ShowChallan(iChallanId) {
    document.getElementById('ifChallan').src = document.getElementById('hidChallanPath').value + '?iChallanID=' + iChallanId + '&iID=' + qs('iID') +
        '&iVal=1&challanprocesstype=1&challantype=' + qs('challantype') + '&sType=' + qs('sType');
}
function ShowChallanList() {
    location.href = 'ChallanList.aspx?iProposalID=' + qs('iID') + '&iMsgID=' + qs('iMsgID') + '&challantype=' + qs('challantype') + '&sType=' + qs('sType');
}
function LoadBudgetHeads() {
    document.getElementById('ifChallan').src = 'BudgetHeads.aspx?iID=' + qs('iID') + '&iMsgID=' + qs('iMsgID') + '&iChallanID=' + qs('iChallanID') +
        '&iVal=' + qs('iVal') + '&challantype=' + qs('challantype') + '&sType=' + qs('sType');
}
</script>
</head>
<body onload="LoadBudgetHeads()">
<form id="frmChallan_MainPage" runat="server">
<uc:header ID="Header1" runat="server" />
<table width="100%">
<tr id="trNote" runat="server"><td>The amounts are calculated from the sanctioned plot and building details of the proposal.</td></tr>
<tr><td><iframe id="IfBasic" runat="server" width="100%" height="150" frameborder="0"></iframe></td></tr>
<tr><td><a href="javascript:void(0)" onclick="LoadBudgetHeads();return false;">Budget Heads</a> | <a href="javascript:void(0)" onclick="ShowChallanList();return false;">Challans</a></td></tr>
<tr><td><iframe id="ifChallan" name="ifChallan" width="100%" height="500" frameborder="0"></iframe></td></tr>
</table>
<asp:HiddenField ID="hidBudgetHead" runat="server" />
<asp:HiddenField ID="hidChallanPath" runat="server" />

<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
