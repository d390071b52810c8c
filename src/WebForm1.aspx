<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="WebForm1.aspx.vb" Inherits="BPAMS.Common.WebForm1" %>
<html>
<head runat="server"><title>WebForm1</title></head>
<body>
<form id="Form1" runat="server">
</form>
</body>
</html>
