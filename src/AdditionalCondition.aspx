<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AdditionalCondition.aspx.vb" Inherits="BPAMS.Common.AdditionalCondition" %>
<html>
<head runat="server"><title>Additional condition</title></head>
<body>
<form id="frmAddCondition" runat="server">
<asp:Label ID="lblError" runat="server" />
<table width="100%">
<tr><td>Category</td><td><asp:DropDownList ID="drpCatrgoryType" runat="server"><asp:ListItem Value="0" Text="--Select--" /></asp:DropDownList></td></tr>
<tr><td>Condition</td><td><asp:TextBox ID="txtCondition" runat="server" TextMode="MultiLine" Columns="60" Rows="5" /></td></tr>
<tr><td colspan="2"><a href="javascript:clkSave()">Save</a> <a href="javascript:window.close()">Close</a></td></tr>
</table>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:HiddenField ID="hidPostBack" runat="server" />
<asp:HiddenField ID="HIDiMultiCategoryType" runat="server" />
<script type="text/javascript">
function clkSave() {
    if (document.getElementById('<%= txtCondition.ClientID %>').value.replace(/\s/g, '') == '') { alert('Please enter the condition.'); return; }
    window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('Save');
}
</script>
</form>
</body>
</html>
