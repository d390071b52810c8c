<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="RejectionRemarks.aspx.vb" Inherits="BPAMS.Common.RejectionRemarks" %>
<!DOCTYPE html>
<html>
<head><title>Rejection remarks</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
</head>
<body>
<form id="frmRejectionRemarks" runat="server">
<asp:HiddenField ID="hidProposalID" runat="server" />
<asp:HiddenField ID="hidPageHeader" runat="server" Value="1" />
<asp:HiddenField ID="hidLblNameForRejectionInfinitive" runat="server" />
<asp:HiddenField ID="hidLblNameForRejectionActiveParticiple" runat="server" />
<asp:HiddenField ID="hidLblNameForRejectionNoun" runat="server" />
<h3 id="hdrRejection" style="<%= If(hidPageHeader.Value = "0", "display:none", "") %>"><%= If(hidLblNameForRejectionNoun.Value = "", "Rejection", Server.HtmlEncode(hidLblNameForRejectionNoun.Value)) %> Remarks</h3>
<bdo Layout_Url="DataServices/RejectionRemarkLayout.xml" Data_Url="DataServices/RejectionRemark.asmx/GetRejectionRemarkDetails" Data_Method="Post"
 Data_Param_sProposalID="<%= hidProposalID.Value %>"></bdo>
</form>
</body>
</html>
