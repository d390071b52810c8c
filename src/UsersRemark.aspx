<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="UsersRemark.aspx.vb" Inherits="BPAMS.Common.UsersRemark" %>
<!DOCTYPE html>
<html>
<head><title>Users remark</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
</head>
<body>
<form id="frmUsersRemark" runat="server">
<asp:HiddenField ID="hidMessageID" runat="server" />
<asp:HiddenField ID="hidProposalID" runat="server" />
<bdo Layout_Url="DataServices/UserRemarkLayout.xml" Data_Url="DataServices/UserRemark.asmx/GetUserRemarkDetails" Data_Method="Post"
 Data_Param_MessageID="<%= hidMessageID.Value %>" Data_Param_rdoSelection="0"></bdo>
</form>
</body>
</html>
