<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="fnserver.vb" Inherits="BPAMS.Common.fnserver" %>
<html>
<head runat="server"><title>fnserver</title></head>
<body>
<form id="Form1" runat="server">
</form>
</body>
</html>
