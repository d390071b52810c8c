<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="RS.vb" Inherits="BPAMS.Common.RS" %>
<html>
<head runat="server"><title>RS</title></head>
<body>
<form id="Form1" runat="server">
</form>
</body>
</html>
