<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BuildingFloorDetails.aspx.vb" Inherits="BPAMS.Common.BuildingFloorDetails" %>
<html>
<head runat="server"><title>Building and Floor Details</title>
<script type="text/javascript">
function qs(sName) { var m = new RegExp('[?&]' + sName + '=([^&]*)', 'i').exec(window.location.search); return m ? m[1] : ''; }
window.onload = function () {
    var iDataBy = qs('databy');
    document.getElementById('ListFrme').src = 'BuildingDetails.aspx?iProposalId=' + document.getElementById('hidProposalID').value +
        '&databy=' + iDataBy + '&ischeckedby=' + (iDataBy == '3' ? '3' : '1') + '&flag=' + (iDataBy == '3' ? '' : '1');
};
</script>
</head>
<body>
<form id="frmSanctionDetails" runat="server">
<asp:Label ID="challanNo" runat="server" /> <asp:Label ID="lblchallanNo" runat="server" />
<iframe id="ListFrme" runat="server" width="100%" height="480" frameborder="0"></iframe>
<div style="display:none">
<asp:TextBox ID="hidProposalID" runat="server" />
<asp:TextBox ID="hidiValue" runat="server" />
<asp:TextBox ID="hidReadXML" runat="server" />
</div>
</form>
</body>
</html>
