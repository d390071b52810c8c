<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ArchitectMainStatus_Ch.aspx.vb" Inherits="BPAMS.Common.MainStausCheck1" %>
<html>
<head runat="server"><title>Architect Console</title></head>
<body>
<form id="form1" runat="server">
</form>
</body>
</html>
