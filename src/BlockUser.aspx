<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BlockUser.aspx.vb" Inherits="BPAMS.Common.BlockUser" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Block user</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
</head>
<body>
<form id="form1" runat="server">
<uc:header ID="Header1" runat="server" />
<asp:Label ID="lblerror" runat="server" />
<radA:RadTabStrip ID="RadTabStrip1" runat="server" MultiPageID="RadMultiPage1">
<Tabs>
<radA:Tab ID="Tab3" runat="server" Text="Action" PageViewID="PageNEW" />
<radA:Tab ID="Tab1" runat="server" Text="History" PageViewID="PageView1" />
</Tabs>
</radA:RadTabStrip>
<radA:RadMultiPage ID="RadMultiPage1" runat="server">
<radA:PageView ID="PageNEW" runat="server">
<table width="100%">
<tr id="trBlocked" runat="server"><td>
<table width="100%">
<tr><td><asp:Label ID="Label2" runat="server" Text="File No." /></td><td><asp:Label ID="lblVPNo1" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblArchitectName" runat="server" Text="Architect Name" /></td><td><asp:Label ID="lblArchitectName1" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblBlockedDate" runat="server" Text="Blocked Date" /></td><td><asp:Label ID="lblBlockedDate1" runat="server" /></td></tr>
<tr><td id="tdBlockeddetails" runat="server" colspan="2"><asp:Label ID="lblOldBlockedDate1" runat="server" Text="Last blocked on" /> <asp:Label ID="lblOldBlockedDate" runat="server" /> <asp:Label ID="lblOldRemarks" runat="server" Text="Remarks" /> <asp:Label ID="lblOld" runat="server" /></td></tr>
<tr><td>Remarks</td><td><asp:TextBox ID="txtRemarks" runat="server" TextMode="MultiLine" /></td></tr>
<tr><td colspan="2"><asp:Button ID="Button1" runat="server" Text="Block" /></td></tr>
</table>
</td></tr>
<tr id="trIssueWarning" runat="server"><td>
<table width="100%">
<tr><td><asp:Label ID="Label1" runat="server" Text="File No." /></td><td><asp:Label ID="lblVPno" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblArchitectWarningName" runat="server" Text="Architect Name" /></td><td><asp:Label ID="lblArchitectWarningName1" runat="server" /></td></tr>
<tr><td>Warning Date</td><td><asp:Label ID="txtIssueWarningDate" runat="server" /></td></tr>
<tr><td>Quarter(s)</td><td><asp:CheckBoxList ID="CheckBoxList1" runat="server" RepeatDirection="Horizontal">
<asp:ListItem Value="Q1" Text="Q1" /><asp:ListItem Value="Q2" Text="Q2" /><asp:ListItem Value="Q3" Text="Q3" /><asp:ListItem Value="Q4" Text="Q4" />
</asp:CheckBoxList></td></tr>
<tr><td colspan="2"><asp:Button ID="btnIssueWarning" runat="server" Text="Issue Warning" /></td></tr>
</table>
</td></tr>
</table>
</radA:PageView>
<radA:PageView ID="PageView1" runat="server">
<table width="100%">
<tr><td>File No.</td><td><asp:Label ID="txtVPNo" runat="server" /></td><td>Case Type</td><td><asp:Label ID="txtCaseType" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblArchName" runat="server" Text="Architect Name" /></td><td colspan="3"><asp:Label ID="txtArchName" runat="server" /></td></tr>
</table>
<bdo Layout_Url="../DataServices/ArchitectHistory.xml" Data_Url="../DataServices/WS_Affidavits.asmx/GetBlockUserHistoryList" Data_Method="Post" Data_Param_proposalid="<%= ProposalID %>" Data_Param_ArchitectID="<%= iArchitectID.Value %>" Data_Param_ival="<%= ival %>" Data_Param_iCategory="<%= iCategory %>"></bdo>
</radA:PageView>
</radA:RadMultiPage>
<asp:HiddenField ID="hidSessionId" runat="server" />
<asp:HiddenField ID="iproposalid" runat="server" />
<asp:HiddenField ID="iArchitectID" runat="server" />
<asp:HiddenField ID="iival" runat="server" />
<asp:HiddenField ID="Category" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
