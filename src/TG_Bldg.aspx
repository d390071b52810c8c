<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TG_Bldg.aspx.vb" Inherits="BPAMS.Common.TG_Bldg" %>
<html>
<head id="Head1" runat="server"><title>Building Details</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function gridXml() {
    var s = '<Grid><Body><B>';
    var rows = (window.Grids && Grids[0]) ? Grids[0].Rows : [];
    for (var i = 0; i < rows.length; i++) {
        s += '<I';
        for (var k in rows[i]) if (typeof rows[i][k] != 'object') s += ' ' + k + '="' + String(rows[i][k]).replace(/&/g, '&amp;').replace(/"/g, '&quot;').replace(/</g, '&lt;') + '"';
        s += '/>';
    }
    return s + '</B></Body></Grid>';
}
function clkSave() { document.getElementById('<%= hdnGridXML.ClientID %>').value = gridXml(); __doPostBack('<%= save.UniqueID %>', ''); }
function clkAdd() { window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('AddBuilding'); }
// Runs from the Add round trip, before or after the grid has started: the service adds a blank row.
function clkAddBuilding() { document.getElementsByTagName('bdo')[0].setAttribute('Data_Param_isAdding', '1'); if (window.Grids && Grids[0]) Grids[0].Reload(); }
// The use and type lists of the page; a row's sub-uses follow its use. Type and built-up area are
// shown only where the save stores them (hidBuildingType, hidBUAForBuilding).
function fld(s) { return document.getElementById(s).value; }
window.Grids = window.Grids || [];
Grids.OnReady = function (G) {
    G.Cols.USE.Enum = fld('<%= hdnUseEnums.ClientID %>'); G.Cols.USE.EnumKeys = fld('<%= hdnUseEnumKeys.ClientID %>');
    G.Cols.TYP.Enum = fld('<%= hdnTypeEnum.ClientID %>'); G.Cols.TYP.EnumKeys = fld('<%= hdntypeEnumKeys.ClientID %>');
    if (fld('<%= hidBuildingType.ClientID %>') != '1') G.Cols.TYP.Visible = '0';
    if (fld('<%= hidBUAForBuilding.ClientID %>') != '1') G.Cols.BUA.Visible = '0';
};
Grids.OnAfterValueChanged = function (G, Row, sCol, sValue) {
    if (sCol != 'USE') return;
    var x = new XMLHttpRequest();
    x.open('GET', 'TG_Bldg.aspx/fillSubUse?parentId=' + encodeURIComponent(sValue) + '&isOne=false', true);
    x.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
    x.onload = function () { var a = JSON.parse(x.responseText).d.split('^@^'); Row.SUSEEnum = a[0]; Row.SUSEEnumKeys = a[1]; G.SetValue(Row, 'SUSE', '0'); };
    x.send();
};
function clkDelete(iBuildingId, sName) {
    document.getElementById('<%= hdnBuildingId.ClientID %>').value = iBuildingId;
    document.getElementById('<%= hdnBuildingName.ClientID %>').value = sName;
    window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('DeleteBuilding');
}
function showbtn() { document.getElementById('<%= hdnGridXML.ClientID %>').value = ''; }
</script>
</head>
<body>
<form id="frmBuildingdetails" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:Label ID="lblerrbldgmsg" runat="server" />
<asp:Label ID="lblalertMsg" runat="server" />
<bdo Layout_Url="BuildingDetailsLayout.xml" Data_Url="WS_BuildingDetails.asmx/GetBuildingDetails" Data_Method="Post"
    Data_Param_iProposalId="<%= hidPropopsalID.Value %>" Data_Param_mode="<%= hidmode.Value %>" Data_Param_isAdding="0" Data_Param_AddCount="0"></bdo>
<asp:Label ID="lblerr" runat="server" />
<button id="btnAdd" runat="server" type="button" onclick="clkAdd();">Add Building</button>
<button id="btnSave" runat="server" type="button" onclick="clkSave();">Save</button>
<asp:LinkButton ID="save" runat="server" OnClick="save_Click" />
<asp:HiddenField ID="hdnBuildingName" runat="server" />
<asp:HiddenField ID="hdnValidateBuildingHeight" runat="server" />
<asp:HiddenField ID="hdnValidateBuildingFloors" runat="server" />
<asp:HiddenField ID="hdnBuildingId" runat="server" />
<asp:HiddenField ID="hdnDelayReasons" runat="server" />
<asp:HiddenField ID="hdnDelayKeys" runat="server" />
<asp:HiddenField ID="hidPropopsalID" runat="server" />
<asp:HiddenField ID="hdnGridXML" runat="server" />
<asp:HiddenField ID="hdnUseEnums" runat="server" />
<asp:HiddenField ID="hdnUseEnumKeys" runat="server" />
<asp:HiddenField ID="hdnTypeEnum" runat="server" />
<asp:HiddenField ID="hdntypeEnumKeys" runat="server" />
<asp:HiddenField ID="hdnSaveStatus" runat="server" />
<asp:HiddenField ID="hidMOS" runat="server" />
<asp:HiddenField ID="hidShowHide" runat="server" />
<asp:HiddenField ID="hidsOrgName" runat="server" />
<asp:HiddenField ID="hidBuildingType" runat="server" />
<asp:HiddenField ID="hidBUAForBuilding" runat="server" />
<asp:HiddenField ID="hidmode" runat="server" />
</form>
</body>
</html>
