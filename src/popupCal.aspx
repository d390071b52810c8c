<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="popupCal.aspx.vb" Inherits="BPAMS.Common.calendar" %>
<html>
<head runat="server"><title>Select Date</title></head>
<body>
<form id="frmCalender" runat="server">
<radA:RadCalendar ID="RadCalendar1" runat="server" />
</form>
</body>
</html>
