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
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="5" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='5'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Details&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Property Address&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Architect Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Owner Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Site Visit&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets>
</FarPoint:FpSpread>
</td></tr>
</table>
<asp:HiddenField ID="hidiVal" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
