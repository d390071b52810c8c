<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="UC_Tg_BldgDet.ascx.vb" Inherits="BPAMS.Common.UC_Tg_BldgDet" %>
<script type="text/javascript">
function <%= ClientID %>_gridXml() {
    var s = '<Grid><Body><B>';
    var g = document.getElementById('<%= ClientID %>_grid');
    var rows = (window.Grids) ? Grids.filter(function (x) { return x.Source == g; }) : [];
    rows = rows.length ? rows[0].Rows : [];
    for (var i = 0; i < rows.length; i++) {
        s += '<I';
        for (var k in rows[i]) if (typeof rows[i][k] != 'object') s += ' ' + k + '="' + String(rows[i][k]).replace(/&/g, '&amp;').replace(/"/g, '&quot;').replace(/</g, '&lt;') + '"';
        s += '/>';
    }
    return s + '</B></Body></Grid>';
}
function <%= ClientID %>_save() { document.getElementById('<%= hidProcessGridXML.ClientID %>').value = <%= ClientID %>_gridXml(); __doPostBack('<%= btnSave.UniqueID %>', ''); }
function <%= ClientID %>_delete(iBuildingId, sName) {
    document.getElementById('<%= hdnBuildingId.ClientID %>').value = iBuildingId;
    document.getElementById('<%= hdnBuildingName.ClientID %>').value = sName;
    __doPostBack('<%= lnkBtnDelet.UniqueID %>', '');
}
if (!window.clkDelete) window.clkDelete = <%= ClientID %>_delete;
// Add: the service gives the saved buildings and a blank row.
function <%= ClientID %>_add() {
    var g = document.getElementById('<%= ClientID %>_grid');
    g.setAttribute('Data_Param_isAdding', '1');
    Grids.forEach(function (x) { if (x.Source == g) x.Reload(); });
}
// The use, type and structure lists of the control; a row's sub-uses follow its use. The save reads
// no built-up area or margins: those columns are not offered.
function <%= ClientID %>_fld(s) { return document.getElementById(s).value; }
window.Grids = window.Grids || [];
Grids.OnReady = function (G) {
    if (G.Source.id != '<%= ClientID %>_grid') return;
    G.Cols.USE.Enum = <%= ClientID %>_fld('<%= hdnUseEnums.ClientID %>'); G.Cols.USE.EnumKeys = <%= ClientID %>_fld('<%= hdnUseEnumKeys.ClientID %>');
    G.Cols.TYP.Enum = <%= ClientID %>_fld('<%= hdnTypeEnum.ClientID %>'); G.Cols.TYP.EnumKeys = <%= ClientID %>_fld('<%= hdnTypeEnumKeys.ClientID %>');
    ['BUA', 'MF', 'MR', 'MS1', 'MS2'].forEach(function (c) { G.Cols[c].Visible = '0'; });
};
Grids.OnAfterValueChanged = function (G, Row, sCol, sValue) {
    if (G.Source.id != '<%= ClientID %>_grid' || sCol != 'USE') return;
    var x = new XMLHttpRequest();
    x.open('GET', <%= ClientID %>_fld('<%= hidSubUseFuncPath.ClientID %>') + '?parentId=' + encodeURIComponent(sValue) + '&isOne=false', true);
    x.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
    x.onload = function () { var a = JSON.parse(x.responseText).d.split('^@^'); Row.SUSEEnum = a[0]; Row.SUSEEnumKeys = a[1]; G.SetValue(Row, 'SUSE', '0'); };
    x.send();
};
function buildingDetSave(el) { <%= ClientID %>_save(); }
</script>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<table>
<tr id="trHeader" runat="server"><td>No. of Buildings</td><td>:</td><td><asp:TextBox ID="txtNoofbuilding" runat="server" /></td>
<td><input type="button" id="btnAdd" runat="server" value="Add" /><asp:LinkButton ID="lnkAddB" runat="server" /></td></tr>
</table>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<bdo id="<%= ClientID %>_grid" Layout_Url="BuildingDetailsLayout.xml" Data_Url="WS_BuildingDetails.asmx/GetBuildingDetails" Data_Method="Post"
    Data_Param_iProposalId="<%= hidProposalId.Value %>" Data_Param_mode="<%= hidIval.Value %>" Data_Param_isAdding="0" Data_Param_AddCount="0"></bdo>
<asp:Label ID="lblerror" runat="server" />
<asp:Button ID="btnSave" runat="server" Text="Save" />
<script type="text/javascript">
(function () { var b = document.getElementById('<%= btnSave.ClientID %>'); if (b) b.onclick = function () { document.getElementById('<%= hidProcessGridXML.ClientID %>').value = <%= ClientID %>_gridXml(); return true; }; })();
(function () { var b = document.getElementById('<%= btnAdd.ClientID %>'); if (b) b.onclick = <%= ClientID %>_add; })();
</script>
<button id="btnSaveNew" runat="server" type="button" visible="false" onclick="buildingDetSave(this);">Save</button>
<asp:LinkButton ID="lnkBtnDelet" runat="server" />
<asp:HiddenField ID="hidProposalId" runat="server" />
<asp:HiddenField ID="hdnUseEnums" runat="server" />
<asp:HiddenField ID="hdnUseEnumKeys" runat="server" />
<asp:HiddenField ID="hdnTypeEnum" runat="server" />
<asp:HiddenField ID="hdnTypeEnumKeys" runat="server" />
<asp:HiddenField ID="hdnBuildStructureEnum" runat="server" />
<asp:HiddenField ID="hdnBuildStructureEnumKeys" runat="server" />
<asp:HiddenField ID="HidSetPopWidth" runat="server" />
<asp:HiddenField ID="hidProcessGridXML" runat="server" />
<asp:HiddenField ID="HidBuildStructure" runat="server" />
<asp:HiddenField ID="HidTypeStructure" runat="server" />
<asp:HiddenField ID="hidEditFlag" runat="server" />
<asp:HiddenField ID="hidIval" runat="server" />
<asp:HiddenField ID="hidSubUseFuncPath" runat="server" />
<asp:HiddenField ID="hdnBuildingId" runat="server" />
<asp:HiddenField ID="hdnBuildingName" runat="server" />
<asp:HiddenField ID="hidiHideSaveButton" runat="server" />
