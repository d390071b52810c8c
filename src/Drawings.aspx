<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Drawings.aspx.vb" Inherits="BPAMS.Common.Drawings" %>
<html>
<head runat="server"><title>Drawings</title>
<script type="text/javascript">
function fld(s) { return document.getElementById(s); }
function frameValues(sFrame, sName, sPath, sId) {
    var f = fld(sFrame);
    if (!f || !f.contentWindow || !f.contentWindow.document) return;
    var d = f.contentWindow.document;
    var n = d.getElementById('hidAllName'), p = d.getElementById('hidAllPath');
    if (!n || !p) return;
    fld(sName).value = n.value;
    fld(sPath).value = p.value;
    var a = n.value.split('$$$'), ids = [];
    for (var i = 0; i < a.length; i++) ids.push('0');
    fld(sId).value = ids.join('$$$');
}
function clkSave() {
    frameValues('<%= ifrmDrawing.ClientID %>', '<%= hidAllName.ClientID %>', '<%= hidAllPath.ClientID %>', '<%= hidAttachId.ClientID %>');
    frameValues('<%= ifrmStrucDrawing.ClientID %>', '<%= hidSAllName.ClientID %>', '<%= hidAllSPath.ClientID %>', '<%= hidSAttachId.ClientID %>');
    frameValues('<%= ifrmFireDrawing.ClientID %>', '<%= hidFireAllName.ClientID %>', '<%= hidAllFirePath.ClientID %>', '<%= hidFireAttachId.ClientID %>');
    __doPostBack('<%= lnkBtnSave.UniqueID %>', '');
}
</script>
</head>
<body>
<form id="form1" runat="server">
<div id="dvArcView" runat="server">
<button id="btnSave" runat="server" type="button" onclick="clkSave();">Save</button>
</div>
<span id="lblerr" runat="server"></span>
<iframe id="ifrmDrawing" runat="server" width="100%" height="200" frameborder="0"></iframe>
<iframe id="ifrmStrucDrawing" runat="server" width="100%" height="200" frameborder="0"></iframe>
<iframe id="ifrmFireDrawing" runat="server" width="100%" height="200" frameborder="0"></iframe>
<asp:HiddenField ID="hdnShowStructDwg" runat="server" />
<asp:HiddenField ID="hdnShowFireDwg" runat="server" />
<asp:HiddenField ID="hidFireAllName" runat="server" />
<asp:HiddenField ID="hidAllFirePath" runat="server" />
<asp:HiddenField ID="hidFireAttachId" runat="server" />
<asp:HiddenField ID="hidAllName" runat="server" />
<asp:HiddenField ID="hidAllPath" runat="server" />
<asp:HiddenField ID="hidAttachId" runat="server" />
<asp:HiddenField ID="hidSAllName" runat="server" />
<asp:HiddenField ID="hidAllSPath" runat="server" />
<asp:HiddenField ID="hidSAttachId" runat="server" />
<asp:LinkButton ID="lnkBtnSave" runat="server" Style="display:none" />
</form>
</body>
</html>
