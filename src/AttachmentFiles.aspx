<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AttachmentFiles.aspx.vb" Inherits="BPAMS.Common.AttachmentFiles" %>
<html>
<head runat="server"><title>Attach File</title></head>
<body>
<form id="frmAttachments" runat="server">
<img id="imgLogo" runat="server" alt="" />
<asp:Label ID="lblError" runat="server" ForeColor="Red" />
<radA:RadProgressManager ID="RadProgressManager2" runat="server" />
<radA:RadUpload ID="Radupload1" runat="server" />
<radA:RadProgressArea ID="RadProgressArea2" runat="server" />
<asp:Button ID="Button1" runat="server" Text="Attach" />
<asp:Label ID="lblFileName" runat="server" />
<asp:Label ID="lblFilesavepath" runat="server" />
<asp:Label ID="lblTotalFilesSize" runat="server" />
<asp:Label ID="lblFileCount" runat="server" />
<div style="display:none">
<asp:TextBox ID="hideFileName" runat="server" />
<asp:TextBox ID="hidFilePath" runat="server" />
<asp:TextBox ID="txtIval" runat="server" />
</div>
</form>
</body>
</html>
