<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="CommonAttachmentFiles.aspx.vb" Inherits="BPAMS.Common.CommonAttachmentFiles" %>
<html>
<head runat="server"><title>Attach File</title>
<script type="text/javascript">
function clkclose(sValue) {
    window.returnValue = sValue;
    if (window.opener && window.opener.SetAttachment) { window.opener.SetAttachment(sValue); }
    window.close();
}
</script>
</head>
<body>
<form id="frmAttachments" runat="server">
<asp:Label ID="lblError" runat="server" />
<radA:RadProgressManager ID="RadProgressManager2" runat="server" />
<radA:RadUpload ID="Radupload1" runat="server" />
<radA:RadProgressArea ID="RadProgressArea2" runat="server" />
<asp:LinkButton ID="lnkSubmitID" runat="server" Text="Submit" />
<asp:HiddenField ID="hideFileName" runat="server" />
<asp:HiddenField ID="hidFilePath" runat="server" />
<asp:HiddenField ID="txtIval" runat="server" />
<asp:Label ID="lblFileName" runat="server" />
<asp:Label ID="lblFilesavepath" runat="server" />
<asp:Label ID="lblTotalFilesSize" runat="server" />
<asp:Label ID="lblFileCount" runat="server" />
</form>
</body>
</html>
