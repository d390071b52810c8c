<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="flowPage.aspx.vb" Inherits="BPAMS.Common.flowPage" %>
<!DOCTYPE html>
<html>
<head><title>Proposal flow</title>
<style type="text/css">
.column { position: absolute; width: 24%; } .portlet { margin: 4px; border: 1px solid #999; } .portlet-header { font-weight: bold; padding: 2px; } .portlet-content { padding: 2px; }
.showHide { background-color: #eef; }
</style>
<script type="text/javascript">
function showSubmission(e) {
    var a = e.target || e.srcElement; if (!a.id || a.id.indexOf('Submission') != 0) return;
    var d = document.getElementById('div' + a.id); if (!d) return;
    var bShow = d.style.display == 'none'; d.style.display = bShow ? '' : 'none'; a.innerHTML = bShow ? 'Hide' : 'Show';
}
window.onload = function () { document.getElementById('hfWidthScreen').value = screen.width; document.body.onclick = showSubmission; };
</script>
</head>
<body>
<form id="form1" runat="server">
<asp:HiddenField ID="hfWidthScreen" runat="server" />
<div>Total time: <asp:Label ID="lblTotalTime" runat="server" /></div>
<asp:Literal ID="litHTML" runat="server" />
</form>
</body>
</html>
