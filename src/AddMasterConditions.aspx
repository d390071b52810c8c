<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AddMasterConditions.aspx.vb" Inherits="BPAMS.Common.AddMasterConditions" %>
<html>
<head runat="server"><title>Master conditions</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
</head>
<body>
<form id="frmAddMasterConditions" runat="server">
<radU:RadScriptManager ID="MyRadScriptManager" runat="server" />
<ralnetec:ToolBar ID="setb" runat="server">
<ralnetec:ButtonItem ID="btnSave" runat="server" Text="Save" OnClickCall="clkSave()" />
<ralnetec:ButtonItem ID="btnAddCondition" runat="server" Text="Add Additional Condition" OnClickCall="clkAddCondition()" />
<ralnetec:ButtonItem ID="btnClose" runat="server" Text="Close" OnClickCall="window.close()" />
</ralnetec:ToolBar>
<asp:Label ID="lblerror" runat="server" />
<table width="100%"><tr>
<td valign="top" width="40%"><radU:RadTreeView ID="rtvMasterConditions" runat="server" CheckBoxes="True" /></td>
<td valign="top">
<bdo Layout_Url="../DataServices/Conditions.xml" Data_Url="AddMasterConditions1.asmx/LoadSavedMasterConditionsToGrid" Data_Method="Post"
 Data_Param_iProposalID="<%= hidProposalID.Value %>" Data_Param_iCategoryType="<%= hidCategoryType.Value %>" Data_Param_iVersionID="<%= hidVersionID.Value %>"
 Data_Param_iObjectionType="<%= hidObjectionType.Value %>" Data_Param_iFlag="<%= hidFlagCheck.Value %>"></bdo>
</td>
</tr></table>
<asp:HiddenField ID="hdnGridXML" runat="server" />
<asp:HiddenField ID="hidCategoryType" runat="server" />
<asp:HiddenField ID="hidProposalID" runat="server" />
<asp:HiddenField ID="hidMessageID" runat="server" />
<asp:HiddenField ID="hidVersionID" runat="server" />
<asp:HiddenField ID="hidObjectionType" runat="server" />
<asp:HiddenField ID="hidFlagCheck" runat="server" />
<asp:LinkButton ID="LinkBtnSave" runat="server" Text="" />
<radA:RadAjaxManager ID="RadAjaxManager2" runat="server" />
<script type="text/javascript">
function htmlEnc(s) { return s.replace(/&/g, '&amp;').replace(/</g, '&lt;').replace(/>/g, '&gt;').replace(/"/g, '&quot;'); }
// The grid's rows (ConditionID, ChildConditions) go to the server as XML, which the server HTML-decodes
// before reading it.
function clkSave() {
    document.getElementById('<%= hdnGridXML.ClientID %>').value = htmlEnc(Grids[0].GetXmlData('Body', 'ConditionID,ChildConditions'));
    __doPostBack('<%= LinkBtnSave.UniqueID %>', '');
}
// A ticked condition of the tree joins the grid after its heading's rows, an unticked one leaves it;
// ticking a heading ticks its conditions.
function text(li) { var a = li.querySelectorAll(':scope > a'); return a[a.length - 1].textContent; }
function tickCondition(li, bTicked) {
    var G = Grids[0], sId = li.getAttribute('data-value'), sHead = text(li.parentNode.closest('li')), sSub = null, next = null;
    for (var i = 0; i < G.Rows.length; i++) {
        var r = G.Rows[i];
        if (r.ConditionID == sId && r.NodeInfo != 'Parent') { if (!bTicked) G.DeleteRow(r); return; }
        if (r.Conditions == sHead) sSub = r.SubCategoryType;
        if (sSub != null && r.SubCategoryType == sSub) next = G.Rows[i + 1] || null;
    }
    if (bTicked) G.AddRow(null, next, 1, null, { SubCategoryType: sSub || '', NodeInfo: 'Child', ChildConditions: text(li),
        ConditionID: sId, Delete: '|/BPAMS.Common/images/icons/delete.gif|15|15|0|0|||' });
}
document.getElementById('<%= rtvMasterConditions.ClientID %>').onchange = function (e) {
    var li = e.target.closest('li');
    if (!li || e.target.type != 'checkbox') return;
    if (li.parentNode.closest('li')) { tickCondition(li, e.target.checked); return; }
    li.querySelectorAll('li > input[type=checkbox]').forEach(function (c) { if (c.checked != e.target.checked) { c.checked = e.target.checked; tickCondition(c.parentNode, c.checked); } });
};
function clkAddCondition() {
    window.open('AdditionalCondition.aspx?iproposalId=' + document.getElementById('<%= hidProposalID.ClientID %>').value + '&iID=' +
        document.getElementById('<%= hidMessageID.ClientID %>').value + '&ival=' + document.getElementById('<%= hidCategoryType.ClientID %>').value, 'AddCondition', 'width=600,height=300');
}
</script>
</form>
</body>
</html>
