<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Bstrp_NoteSheet.aspx.vb" Inherits="BPAMS.Common.Bstrp_NoteSheet" %>
<html>
<head runat="server"><title>Note Sheet</title>
<script type="text/javascript">
function clkSave() { window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('Save'); }
function clkWindowclose() {
    if (window.opener) { window.opener.location.reload(); window.close(); }
    else { parent.window.location.reload(); }
}
</script>
</head>
<body>
<form id="form1" runat="server">
<div>
<asp:TextBox ID="txtEdNoteSheet" runat="server" TextMode="MultiLine" Rows="12" Columns="80" />
</div>
<div><button id="btnSave" runat="server" type="button" onclick="clkSave()">Save</button></div>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:HiddenField ID="hidFileName" runat="server" />
<asp:HiddenField ID="hidAutoCADFile" runat="server" />
<asp:HiddenField ID="hidFilePath" runat="server" />
</form>
</body>
</html>
