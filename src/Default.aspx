<%@ Page Language="vb" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="Login1" Src="Login1.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<%@ Register TagPrefix="uc" TagName="HiddenValues" Src="HiddenValues.ascx" %>
<html>
<head runat="server"><title>Login</title></head>
<body>
<form id="form1" runat="server">
<uc:header ID="Header1" runat="server" />
<uc:Login1 ID="Login1" runat="server" />
<uc:footer ID="Footer1" runat="server" />
<uc:HiddenValues ID="HiddenValues1" runat="server" />
</form>
</body>
</html>
