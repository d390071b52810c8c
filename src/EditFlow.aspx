<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="EditFlow.aspx.vb" Inherits="BPAMS.Common.EditFlow" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Edit flow</title>
<style type="text/css">
.column { position: absolute; width: 24%; } .portlet { margin: 4px; border: 1px solid #999; } .portlet-header { font-weight: bold; padding: 2px; } .portlet-content { padding: 2px; }
</style>
<script type="text/javascript">
function clkSetActive() { if (confirm('Make the flow of ' + document.getElementById('hfEmpName').value + ' active?')) RadAjaxManager1.AjaxRequest('MAKEACTIVE'); }
function clk() { window.location.href = window.location.href; }
</script>
</head>
<body>
<form id="frmEditFlow" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:HiddenField ID="hfFlowId" runat="server" />
<asp:HiddenField ID="hfEmpName" runat="server" />
<table>
<tr><td>File No.</td><td><asp:Label ID="txtVPNo" runat="server" /></td><td>Proposal Date</td><td><asp:Label ID="txtProposalDate" runat="server" /></td></tr>
<tr><td>Case Type</td><td><asp:Label ID="cboCaseType" runat="server" /></td><td>Sector</td><td><asp:Label ID="cboSector" runat="server" /></td></tr>
<tr><td>Proposal Type</td><td><asp:Label ID="lblProposlType" runat="server" /></td><td>Proposed Project</td><td><asp:Label ID="lblProposedProject" runat="server" /></td></tr>
</table>
<asp:Label ID="lblError" runat="server" ForeColor="Red" />
<div>Total time: <asp:Label ID="lblTotalTime" runat="server" /></div>
<asp:Literal ID="litHTML" runat="server" />
</form>
</body>
</html>
