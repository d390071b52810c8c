<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="SaveAttachments.aspx.vb" Inherits="BPAMS.Common.SaveAttachments" %>
<html>
<head runat="server"><title>Attachments</title>
<script type="text/javascript">
function clkSave() {
    var d = document.getElementById('<%= ifrmAttachment.ClientID %>').contentWindow.document;
    var n = d.getElementById('hidAllName').value, ids = [];
    document.getElementById('<%= hidAllName.ClientID %>').value = n;
    document.getElementById('<%= hidAllPath.ClientID %>').value = d.getElementById('hidAllPath').value;
    var a = n.split('$$$');
    for (var i = 0; i < a.length; i++) ids.push('0');
    document.getElementById('<%= hidAttachId.ClientID %>').value = ids.join('$$$');
    __doPostBack('<%= save.UniqueID %>', '');
}
</script>
</head>
<body>
<form id="Form1" runat="server">
<table width="100%">
<tr id="tr1" runat="server"><td><button id="btnSave" runat="server" type="button" onclick="clkSave();">Save</button></td></tr>
<tr><td><iframe id="ifrmAttachment" runat="server" width="100%" height="200" frameborder="0"></iframe></td></tr>
<tr id="tr2" runat="server"><td><asp:LinkButton ID="save" runat="server" OnClick="save_Click" Style="display:none" /></td></tr>
</table>
<div style="display:none">
<asp:TextBox ID="hidAllName" runat="server" />
<asp:TextBox ID="hidAllPath" runat="server" />
<asp:HiddenField ID="hidAttachId" runat="server" />
</div>
</form>
</body>
</html>
