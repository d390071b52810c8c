<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AddRemoveAttachments.aspx.vb" Inherits="BPAMS.Common.AddRemoveAttachments" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Add / Remove Attachments</title>
<script type="text/javascript">
function clkDeleteRow() {
    window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('Delete');
}
function clkClose() {
    var sValue = document.getElementById('<%= hideFileName.ClientID %>').value + '##' + document.getElementById('<%= hidFilePath.ClientID %>').value;
    window.returnValue = sValue;
    if (window.opener && window.opener.SetAttachment) { window.opener.SetAttachment(sValue); }
    window.close();
}
</script>
</head>
<body>
<form id="frmAttachments" runat="server">
<uc:header ID="Header2" runat="server" />
<img id="imgLogo" runat="server" alt="" />
<asp:Label ID="lblError" runat="server" ForeColor="Red" />
<asp:TextBox ID="TextBox1" runat="server" Visible="false" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<ralnetec:CaptionBar ID="CaptionBar1" runat="server" Text="Attached Drawings" />
<FarPoint:FpSpread ID="fpAttachment" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="11" /></Sheets></FarPoint:FpSpread>
<asp:Button ID="btnRemove" runat="server" Text="Remove" UseSubmitBehavior="false" />
<ralnetec:CaptionBar ID="CaptionBar2" runat="server" Text="Attach Drawing" />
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
<asp:TextBox ID="hidFileNo" runat="server" />
</div>
<uc:footer ID="Footer2" runat="server" />
</form>
</body>
</html>
