<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ch_Tg.aspx.vb" Inherits="BPAMS.Common.Model" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Challan</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function qs(name) { var m = new RegExp('[?&]' + name + '=([^&]*)', 'i').exec(location.search); return m ? m[1] : ''; }
function ShowChallan(iChallanId, sBudgetIds) {
    location.href = document.getElementById('hidChallanPath').value + '?iChallanID=' + iChallanId + '&iID=' + qs('iID') + '&iMsgID=' + qs('iMsgID') +
        '&iVal=1&challantype=' + qs('challantype') + '&sType=' + qs('sType') + '&usePage=' + qs('usePage') + '&sBudgetIds=' + encodeURIComponent(sBudgetIds);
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

<tr><td><iframe id="IfBasic" runat="server" width="100%" height="150" frameborder="0"></iframe></td></tr>
<tr><td><a href="javascript:void(0)" onclick="LoadBudgetHeads();return false;">Budget Heads</a> | <a href="javascript:void(0)" onclick="ShowChallanList();return false;">Challans</a></td></tr>
<% If Not String.IsNullOrEmpty(Request.QueryString("sBudgetIds")) Then %>
<tr><td><bdo Layout_Url="DataServices/ChallanHeads.xml" Data_Url="DataServices/Challan.asmx/GetChallanData" Data_Method="Post"
 Data_Param_Proposalid="<%= ProposalID %>" Data_Param_iChallanId="<%= ChallanID %>"
 Data_Param_sBudgetIds="<%= Server.HtmlEncode(Request.QueryString("sBudgetIds")) %>" Data_Param_Flag="1" Data_Param_PublishFlag="0"></bdo></td></tr>
<% End If %>
<tr><td><iframe id="ifChallan" name="ifChallan" width="100%" height="500" frameborder="0"></iframe></td></tr>
</table>
<asp:HiddenField ID="hidBudgetHead" runat="server" />
<asp:HiddenField ID="hidChallanPath" runat="server" />
<asp:HiddenField ID="hidUsePage" runat="server" />
<asp:HiddenField ID="hidALLARELOrgCheck" runat="server" />
<asp:HiddenField ID="hidCreatedBudgetHead" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
