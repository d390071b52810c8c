<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ScheduleList.aspx.vb" Inherits="BPAMS.Common.ScheduleList" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head id="Head1" runat="server"><title>Site Visit Schedule</title>
<script type="text/javascript">
function clkBack() { window.location = 'SiteVisitCalendar.aspx?ival=' + document.getElementById('<%= hidiVal.ClientID %>').value; }
function PostPoneSiteVisit(sActionId, sFlowId) {
    window.open('Postpone.aspx?iActionId=' + sActionId + '&FlowId=' + (sFlowId || '') + '&iVal=' + document.getElementById('<%= hidiVal.ClientID %>').value, 'Postpone', 'width=700,height=450');
}
function ReloadAfterPostpone(sDate, iVal) { window.location = 'ScheduleList.aspx?sDate=' + sDate + '&ival=' + iVal; }
</script>
</head>
<body>
<form id="frmSchedule" runat="server">
<uc:header ID="Header1" runat="server" />
<ralnetec:ToolBar ID="seTB" runat="server">
<ralnetec:ButtonItem ID="btnBack" runat="server" Text="Back" OnClickCall="javascript:clkBack()" />
</ralnetec:ToolBar>
<table width="100%">
<tr><td>Site visits on <asp:Label ID="lblDate" runat="server" /></td></tr>
<tr><td>
<FarPoint:FpSpread ID="fpsProposals" runat="server">
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="5" /></Sheets>
</FarPoint:FpSpread>
</td></tr>
</table>
<asp:HiddenField ID="hidiVal" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
