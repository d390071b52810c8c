<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AddExistingCondition.aspx.vb" Inherits="BPAMS.Common.AddExistingCondition" %>
<html>
<head id="Head1" runat="server"><title>Conditions</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
</head>
<body>
<form id="frmResourceList" runat="server">
<ralnetec:ToolBar ID="setb" runat="server">
<ralnetec:ButtonItem ID="btnSave" runat="server" Text="Save" OnClickCall="clkSave()" />
<ralnetec:ButtonItem ID="btnAddCondition" runat="server" Text="Add Condition" OnClickCall="clkAddCondition()" />
<ralnetec:ButtonItem ID="btnClose" runat="server" Text="Close" OnClickCall="window.close()" />
<ralnetec:ButtonItem ID="ButtonItem1" runat="server" Text="Back" OnClickCall="clkBack()" />
</ralnetec:ToolBar>
<asp:Label ID="lblerror" runat="server" />
<table width="100%"><tr>
<td valign="top" width="40%">
<input type="text" id="txtSearch" /> <a href="javascript:clkSearch()">Search</a>
<radA:RadAjaxPanel ID="RadAjaxPanel1" runat="server">
<radA:RadTreeView ID="RTView" runat="server" />
</radA:RadAjaxPanel>
</td>
<td valign="top">
<bdo Layout_Url="../DataServices/Conditions.xml" Data_Url="../DataServices/AddCondition.asmx/AddConditionsInGrid" Data_Method="Post"
 Data_Param_iCategoryType="<%= hidiCategoryType.Value %>" Data_Param_ProposalID="<%= hidProposalID.Value %>"
 Data_Param_CommonConditionCategory="<%= hidCommonConditionCategory.Value %>" Data_Param_CommonConditionSubCategory="<%= hidCommonConditionSubCategory.Value %>"
 Data_Param_CommonConditionSubCategory_DefaultAttachment="<%= hidCommonConditionSubCategory_DefaultAttachment.Value %>"></bdo>
</td>
</tr></table>
<asp:TextBox ID="txthidSelResID" runat="server" style="display:none" />
<asp:TextBox ID="hidResFlag" runat="server" style="display:none" />
<asp:TextBox ID="hidAdd" runat="server" style="display:none" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<radA:AjaxLoadingPanel ID="AjaxLoadingPanel1" runat="server"><asp:Image ID="Image1" runat="server" AlternateText="Loading..." /></radA:AjaxLoadingPanel>
<asp:TextBox ID="hideIval" runat="server" style="display:none" />
<asp:TextBox ID="hideClientPath" runat="server" style="display:none" />
<asp:HiddenField ID="hdnGridXML" runat="server" />
<asp:HiddenField ID="hidiCategoryType" runat="server" />
<asp:HiddenField ID="hidProposalID" runat="server" />
<asp:HiddenField ID="hidCommonConditionSubCategory" runat="server" />
<asp:HiddenField ID="hidCommonConditionCategory" runat="server" />
<asp:HiddenField ID="hidCommonConditionSubCategory_DefaultAttachment" runat="server" />
<asp:HiddenField ID="hidIsAttachment" runat="server" />
<asp:HiddenField ID="hidProposalStatus" runat="server" />
<script type="text/javascript">
function ajax(a) { window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest(a); }
function htmlEnc(s) { return s.replace(/&/g, '&amp;').replace(/</g, '&lt;').replace(/>/g, '&gt;').replace(/"/g, '&quot;'); }
// The grid's rows (ConditionID, ChildConditions, ConditionSRNo, AttachmentValue) go to the server as XML,
// which the server HTML-decodes before reading it.
function clkSave() {
    document.getElementById('<%= hdnGridXML.ClientID %>').value = htmlEnc(Grids[0].GetXmlData('Body', 'ConditionID,ChildConditions,ConditionSRNo,AttachmentValue'));
    ajax('save1');
}
// A condition picked in the tree (a node under a heading) joins the grid after its heading's rows.
document.getElementById('<%= RTView.ClientID %>').onclick = function (e) {
    var li = e.target.closest('li'), head = li && li.parentNode.closest('li');
    if (!head || e.target.closest('a')) return;
    var G = Grids[0], sId = li.getAttribute('data-value'), sSub = head.getAttribute('data-value'), n = 0, next = null;
    for (var i = 0; i < G.Rows.length; i++) {
        if (G.Rows[i].ConditionID == sId) return;
        if (G.Rows[i].SubCategoryType == sSub) { if (G.Rows[i].ConditionID) n++; next = G.Rows[i + 1] || null; }
    }
    G.AddRow(null, next, 1, null, { ConditionID: sId, SubCategoryType: sSub, ChildConditions: li.querySelector('td').textContent.trim(),
        ConditionSRNo: String(n + 1), AttachmentValue: '0', Delete: '|/BPAMS.Common/images/icons/delete.gif|15|15|0|0|||' });
};
function clkSearch() { Grids[0].SetFilter('Search', document.getElementById('txtSearch').value, 'ChildConditions'); }
function clkAddCondition() {
    window.open('AdditionalCondition.aspx' + location.search, 'AddCondition', 'width=600,height=300');
}
function clkBack() { location.href = document.getElementById('<%= hideClientPath.ClientID %>').value; }
function showbtn() { }
// After the save: the page again, by GET (a reload would post the save once more).
function winReload() { location.href = location.href; }
</script>
</form>
</body>
</html>
