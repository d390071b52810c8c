<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="challan_Finalization.aspx.vb" Inherits="BPAMS.Common.challan_Finalization" %>
<html>
<head runat="server"><title>Challan Finalization</title>
<script type="text/javascript">
function Finalize() {
    var sPath = document.getElementById('hidClientPath').value;
    if (sPath != '') location.href = sPath + (sPath.indexOf('?') >= 0 ? '&' : '?') + 'iChallanID=' + document.getElementById('hidChallanId').value;
    else if (window.parent != window && window.parent.ShowChallanList) window.parent.ShowChallanList();
}
</script>
</head>
<body>
<form id="frmChallan_Finalization" runat="server">
<table>
<tr><td>Total Challan Amount</td><td><asp:Label ID="lblAmount" runat="server" /></td></tr>
<tr><td colspan="2"><input type="button" value="Finalize" onclick="Finalize()" /></td></tr>
</table>
<asp:TextBox ID="hidClientPath" runat="server" style="display:none" />
<asp:TextBox ID="hidChallanId" runat="server" style="display:none" />
</form>
</body>
</html>
