<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ShowAllMessages.aspx.vb" Inherits="BPAMS.Common.ShowAllMessages" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Messages</title></head>
<body>
<form id="form1" runat="server">
<uc:header ID="Header1" runat="server" />
<table width="100%">
<tr><td><asp:Label ID="lblerror" runat="server" ForeColor="Red" /></td></tr>
<tr id="trBlocked" runat="server"><td><asp:Label ID="Label1" runat="server" /></td></tr>
</table>
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
