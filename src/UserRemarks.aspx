<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="UserRemarks.aspx.vb" Inherits="BPAMS.Common.UserRemarks" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>User remarks</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
</head>
<body>
<form id="frmUserRemarks" runat="server">
<asp:HiddenField ID="hidRdoUR" runat="server" />
<asp:HiddenField ID="hidMsgID" runat="server" />
<asp:HiddenField ID="hidPageHeader" runat="server" Value="1" />
<asp:HiddenField ID="hidUserRemarks" runat="server" />
<asp:HiddenField ID="hidLoadCount" runat="server" />
<h3 id="hdrUserRemarks" style="<%= If(hidPageHeader.Value = "0", "display:none", "") %>">User Remarks</h3>
<div id="divFilter" style="<%= If(hidRdoUR.Value = "1", "", "display:none") %>">
<asp:RadioButtonList ID="rdoUserRemarks" runat="server" RepeatDirection="Horizontal" AutoPostBack="True">
<asp:ListItem Value="0" Selected="True">All</asp:ListItem>
<asp:ListItem Value="2">Officers</asp:ListItem>
<asp:ListItem Value="3">System and DCR cell</asp:ListItem>
</asp:RadioButtonList>
</div>
<bdo Layout_Url="DataServices/UserRemarkLayout.xml" Data_Url="DataServices/UserRemark.asmx/GetUserRemarkDetails" Data_Method="Post"
 Data_Param_MessageID="<%= hidMsgID.Value %>" Data_Param_rdoSelection="<%= hidUserRemarks.Value %>"></bdo>
</form>
</body>
</html>
