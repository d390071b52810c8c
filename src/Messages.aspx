<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Messages.aspx.vb" Inherits="BPAMS.Common.Messages" %>
<html>
<head id="Head1" runat="server"><title>Messages</title>
<script type="text/javascript">
function clkDownload(sAttachment, sVirtualPath) {
    document.getElementById('<%= hisAttachment.ClientID %>').value = sAttachment;
    document.getElementById('<%= hidVirtualPath.ClientID %>').value = sVirtualPath;
    __doPostBack('<%= Attached12.UniqueID %>', '');
}
</script>
</head>
<body>
<form id="frmMessages" runat="server">
<asp:Literal ID="litHTML" runat="server" />
<asp:HiddenField ID="hidVirtualPath" runat="server" />
<asp:HiddenField ID="hisAttachment" runat="server" />
<asp:LinkButton ID="Attached12" runat="server" style="display:none" />
</form>
</body>
</html>
