<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="SiteVisitCalendar.aspx.vb" Inherits="BPAMS.Common.SiteVisitCalendar" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head id="Head1" runat="server"><title>Site Visit Calendar</title></head>
<body>
<form id="frmHolidayListNew" runat="server">
<uc:header ID="Header1" runat="server" />
<table width="100%">
<tr><td>Year <asp:DropDownList ID="cboYear" runat="server" AutoPostBack="True" /></td></tr>
<tr><td>
<FarPoint:FpSpread ID="CalenderSheet" runat="server">
<Sheets>
<FarPoint:SheetView SheetName="January" ColumnCount="14" />
<FarPoint:SheetView SheetName="February" ColumnCount="14" />
<FarPoint:SheetView SheetName="March" ColumnCount="14" />
<FarPoint:SheetView SheetName="April" ColumnCount="14" />
<FarPoint:SheetView SheetName="May" ColumnCount="14" />
<FarPoint:SheetView SheetName="June" ColumnCount="14" />
<FarPoint:SheetView SheetName="July" ColumnCount="14" />
<FarPoint:SheetView SheetName="August" ColumnCount="14" />
<FarPoint:SheetView SheetName="September" ColumnCount="14" />
<FarPoint:SheetView SheetName="October" ColumnCount="14" />
<FarPoint:SheetView SheetName="November" ColumnCount="14" />
<FarPoint:SheetView SheetName="December" ColumnCount="14" />
</Sheets>
</FarPoint:FpSpread>
</td></tr>
<tr><td><asp:Label ID="LblErr" runat="server" CssClass="error" /></td></tr>
<tr><td><asp:LinkButton ID="AddNewHoliday" runat="server" Text="Add Holiday" OnClick="AddHoliday" /></td></tr>
</table>
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
