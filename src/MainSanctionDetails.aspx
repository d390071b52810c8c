<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="MainSanctionDetails.aspx.vb" Inherits="BPAMS.Common.MainSanctionDetails" %>
<html>
<head runat="server"><title>Sanction Details</title>
<script type="text/javascript">
function showData(iDataBy) {
    var sUrl = 'BuildingFloorDetails.aspx?iProposalId=' + document.getElementById('hidProposalID').value + '&iValue=' + document.getElementById('hidiValue').value +
        '&sReadXml=' + document.getElementById('hidReadXML').value + '&databy=' + iDataBy;
    document.getElementById('ListFrme').src = sUrl;
}
window.onload = function () { showData(document.getElementById('hiddata').value == '1' ? 3 : 1); };
</script>
</head>
<body>
<form id="frmMainSanctionDetails" runat="server">
<asp:Label ID="Label1" runat="server" Text="Sanction Details" />
<asp:Label ID="challanNo" runat="server" /> <asp:Label ID="lblchallanNo" runat="server" />
<asp:Label ID="lblAuthorityData" runat="server" />
<table>
<tr id="rowData" runat="server"><td>Show Data</td>
<td><input type="radio" id="rdbShowData2" runat="server" name="rdbShowData" onclick="showData(1);" />As per Drawing</td>
<td id="tdrdbAuthority" runat="server"><input type="radio" id="rdbShowData1" runat="server" name="rdbShowData" onclick="showData(3);" />As per Authority</td></tr>
<tr id="rowData3" runat="server" visible="false"><td colspan="3"><asp:Button ID="btnSavetoAuthority" runat="server" Text="Save Drawing Data as Authority Data" /></td></tr>
<tr id="rowAfterData" runat="server"><td colspan="3"><iframe id="ListFrme" runat="server" width="100%" height="500" frameborder="0"></iframe></td></tr>
</table>
<div style="display:none">
<asp:TextBox ID="hidProposalID" runat="server" />
<asp:TextBox ID="hidiValue" runat="server" />
<asp:TextBox ID="hidReadXML" runat="server" />
<asp:TextBox ID="hiddata" runat="server" />
</div>
<asp:HiddenField ID="hidUseFancyBox" runat="server" />
<asp:HiddenField ID="hidHideBuildingType" runat="server" />
</form>
</body>
</html>
