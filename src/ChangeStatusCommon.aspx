<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ChangeStatusCommon.aspx.vb" Inherits="BPAMS.Common.ChangeStatusCommon" %>
<!DOCTYPE html>
<html>
<head><title>Change drawing status</title>
<script type="text/javascript">
function clkSubmit() {
    if (document.getElementById('cboStatus').value == '-1') { alert('Please select the status.'); return false; }
    if (document.getElementById('txtRemarks').value.replace(/\s/g, '') == '') { alert('Please enter the remarks.'); return false; }
    return true;
}
function clkSancCheck() { RadAjaxManager1.AjaxRequest('sancCheck'); }
</script>
</head>
<body>
<form id="frmChangeStatusCOC" runat="server">
<ralnetec:CaptionBar ID="CaptionBar1" runat="server" Text="Change Drawing Status" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<radA:AjaxLoadingPanel ID="AjaxLP" runat="server" />
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
<table>
<tr><td>Status</td><td><asp:DropDownList ID="cboStatus" runat="server" /></td></tr>
<tr><td>Remarks <asp:Label ID="lblStar" runat="server" Text="*" ForeColor="Red" /></td><td><asp:TextBox ID="txtRemarks" runat="server" TextMode="MultiLine" Rows="4" Columns="50" /></td></tr>
<tr><td></td><td><asp:LinkButton ID="lnkSubmit" runat="server" Text="Submit" OnClientClick="return clkSubmit();" /> <asp:LinkButton ID="lnkCheck" runat="server" Text="Check" Visible="False" /></td></tr>
</table>
<asp:HiddenField ID="hidLblNameForRejectionInfinitive" runat="server" />
<asp:HiddenField ID="hidLblNameForRejectionActiveParticiple" runat="server" />
<asp:HiddenField ID="hidLblNameForRejectionNoun" runat="server" />
</form>
</body>
</html>
