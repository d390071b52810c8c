<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BudgetHeads.aspx.vb" Inherits="BPAMS.Common.BudgetHeads" %>
<html>
<head runat="server"><title>Budget Heads</title>
<script type="text/javascript">
function el(id) { return document.getElementById(id); }
function moveHeads(from, to) {
    var a = el(from), b = el(to);
    for (var i = a.options.length - 1; i >= 0; i--) {
        if (a.options[i].selected) { var o = a.options[i]; a.remove(i); o.selected = false; b.add(o); }
    }
}
function AddHeads() { moveHeads('cboAvailableBudgetHeads', 'cboSelectedBudgetHeads'); }
function RemoveHeads() {
    var s = el('cboSelectedBudgetHeads');
    for (var i = 0; i < s.options.length; i++) {
        if (s.options[i].selected && '<%= Request.QueryString("iVal") %>' == '1') {
            el('hidDelBudgetHead').value = s.options[i].value; clearLists(); AjaxRequest('removebudgethead'); return;
        }
    }
    moveHeads('cboSelectedBudgetHeads', 'cboAvailableBudgetHeads');
}
function clearLists() {
    var l = [el('cboAvailableBudgetHeads'), el('cboSelectedBudgetHeads')];
    for (var j = 0; j < 2; j++) for (var i = 0; i < l[j].options.length; i++) l[j].options[i].selected = false;
}
function AjaxRequest(arg) { window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest(arg); }
function SearchHeads() { clearLists(); AjaxRequest('search'); }
function ProcessChallan() {
    var s = el('cboSelectedBudgetHeads'), ids = [];
    for (var i = 0; i < s.options.length; i++) {
        if (el('hidStopDuplicate').value == '1' && (',' + el('hidCreatedBudgetHead').value + ',').indexOf(',' + s.options[i].value + ',') >= 0) {
            alert('A challan with ' + s.options[i].text + ' is not paid yet.'); return false;
        }
        ids.push(s.options[i].value);
    }
    if (ids.length == 0) { alert('Select a budget head.'); return false; }
    el('txtBudgetHeads').value = ids.join(',');
    clearLists(); AjaxRequest('savechallan'); return false;
}
function ShowSavedChallan() {
    var id = el('hidChallanId').value;
    if (id != '' && id != '0' && window.parent != window && window.parent.ShowChallan) window.parent.ShowChallan(id, el('txtBudgetHeads').value);
}
</script>
</head>
<body onload="ShowSavedChallan()">
<form id="frmBdgHead" runat="server">
<asp:Label ID="lblError" runat="server" ForeColor="Red" />
<table>
<tr><td>Search</td><td><asp:TextBox ID="txtBudgetHead" runat="server" /> <a href="javascript:void(0)" onclick="SearchHeads();return false;">Search</a></td></tr>
<tr><td><asp:Label ID="lblChallan" runat="server" /></td><td><asp:Label ID="lblChallanNo" runat="server" /></td></tr>
<tr><td><asp:ListBox ID="cboAvailableBudgetHeads" runat="server" SelectionMode="Multiple" Rows="10" /></td>
<td><input type="button" value="&gt;&gt;" onclick="AddHeads()" /><br /><input type="button" value="&lt;&lt;" onclick="RemoveHeads()" /></td>
<td><asp:ListBox ID="cboSelectedBudgetHeads" runat="server" SelectionMode="Multiple" Rows="10" /></td></tr>
</table>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<input type="hidden" id="hidChallanId" runat="server" />
<asp:LinkButton ID="lnkProcessChallan" runat="server" Text="Process Challan" OnClientClick="return ProcessChallan();" />
<asp:TextBox ID="hidBudgetHead" runat="server" style="display:none" />
<asp:TextBox ID="txtBudgetHeads" runat="server" style="display:none" />
<asp:TextBox ID="hidDelBudgetHead" runat="server" style="display:none" />
<asp:HiddenField ID="hidStopDuplicate" runat="server" />
<asp:HiddenField ID="hidCreatedBudgetHead" runat="server" />
</form>
</body>
</html>
