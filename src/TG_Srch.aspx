<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TG_Srch.aspx.vb" Inherits="BPAMS.Common.TG_Srch" %>
<html>
<head id="Head1" runat="server"><title>Proposal List</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function TGView(row) {
    location.href = document.getElementById('hdnViewPath').value + 'iProposalID=' + row.ProposalID + '&iID=' + row.MessageID + '&mode=' + document.getElementById('hidMode').value;
}
</script>
</head>
<body>
<form id="frmLst" runat="server">
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
<fieldset><legend id="lgndTitle" runat="server"><asp:Label ID="lgnLabel" runat="server" /></legend>
<bdo Layout_Url="<%= HidLPageXMLPath.Value %>" Data_Url="<%= HidLPageWSPath.Value %>/GetAllProposalData" Data_Method="Post"
 Data_Param_iValue="<%= HidiVal.Value %>" Data_Param_radChecked="<%= If(hidMode.Value = "3", "2", If(hidMode.Value = "4", "1", "0")) %>"
 Data_Param_DesignationID="<%= hidDesignationID.Value %>" Data_Param_PersonID="<%= hidPersonId.Value %>" Data_Param_PersonPostID="<%= hidPersonIdPostId.Value %>"></bdo>
</fieldset>
<asp:HiddenField ID="hidMode" runat="server" /><asp:HiddenField ID="hidPersonIdPostId" runat="server" /><asp:HiddenField ID="hidPersonId" runat="server" />
<asp:HiddenField ID="hidDesignationID" runat="server" /><asp:HiddenField ID="hidIBack" runat="server" /><asp:HiddenField ID="HidLPageXMLPath" runat="server" />
<asp:HiddenField ID="HidLPageWSPath" runat="server" /><asp:HiddenField ID="HidiVal" runat="server" /><asp:HiddenField ID="hdnViewPath" runat="server" />
</form>
</body>
</html>
