<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="frmBuildingFloor.aspx.vb" Inherits="BPAMS.Common.frmBuildingFloor" %>
<html>
<head runat="server"><title>Building Floor Details</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function gridXml(bChecked) {
    var s = '<Grid><Body><B>';
    var rows = (window.Grids && Grids[0]) ? Grids[0].Rows : [];
    for (var i = 0; i < rows.length; i++) {
        s += '<I';
        for (var k in rows[i]) if (typeof rows[i][k] != 'object') s += ' ' + k + '="' + String(rows[i][k]).replace(/&/g, '&amp;').replace(/"/g, '&quot;').replace(/</g, '&lt;') + '"';
        s += '/>';
    }
    return s + '</B></Body></Grid>';
}
function clkSave() { document.getElementById('<%= hidProcessGridXML.ClientID %>').value = gridXml(); window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('Save'); }
function clkDelete() { document.getElementById('<%= hidProcessGridXML.ClientID %>').value = gridXml(); window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('Delete'); }
function ReloadDocList() { if (window.Grids && Grids[0]) Grids[0].Reload(); }
function reloadWin() { window.location.href = window.location.href; }
// The use list of the page (the use columns only where the settings ask for them); a row's
// sub-uses follow its use.
window.Grids = window.Grids || [];
Grids.OnReady = function (G) {
    if (document.getElementById('<%= HidBuildFloorColm.ClientID %>').value != '1') G.Cols.Use.Visible = G.Cols.FloorSubUse.Visible = '0';
    G.Cols.Use.Enum = document.getElementById('<%= hdnUseEnums.ClientID %>').value;
    G.Cols.Use.EnumKeys = document.getElementById('<%= hdnUseEnumKeys.ClientID %>').value;
};
Grids.OnAfterValueChanged = function (G, Row, sCol, sValue) {
    if (sCol != 'Use') return;
    var x = new XMLHttpRequest();
    x.open('GET', 'frmBuildingFloor.aspx/fillSubUse?parentId=' + encodeURIComponent(sValue) + '&isOne=false', true);
    x.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
    x.onload = function () { var a = JSON.parse(x.responseText).d.split('^@^'); Row.FloorSubUseEnum = a[0]; Row.FloorSubUseEnumKeys = a[1]; G.SetValue(Row, 'FloorSubUse', '0'); };
    x.send();
};
</script>
</head>
<body>
<form id="form1" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<ralnetec:ToolBar ID="seTB" runat="server">
<ralnetec:ButtonItem ID="ButtonItem1" runat="server" Text="Save" OnClickCall="clkSave()" />
<ralnetec:ButtonItem ID="btnDelete" runat="server" Text="Delete" OnClickCall="clkDelete()" />
<ralnetec:ButtonItem ID="btnPrint" runat="server" Text="Print" OnClickCall="window.print()" />
</ralnetec:ToolBar>
<asp:Label ID="Label1" runat="server" Text="No. of Floors" /> <asp:TextBox ID="txtFloor" runat="server" />
<asp:Label ID="lblError" runat="server" />
<bdo Layout_Url="BuildingFloorLayout.xml" Data_Url="WS_BuildingFloor.asmx/GetBuildingFloor" Data_Method="Post"
    Data_Param_BuildingID="<%= HidBuildingId.Value %>" Data_Param_Buildingfloor="<%= HidNoOfFloor.Value %>"></bdo>
<asp:LinkButton ID="lnkSave" runat="server" />
<asp:HiddenField ID="HidBuildingId" runat="server" />
<asp:HiddenField ID="HidNoOfFloor" runat="server" />
<asp:HiddenField ID="hidProcessGridXML" runat="server" />
<asp:HiddenField ID="hdnUseEnums" runat="server" />
<asp:HiddenField ID="hdnUseEnumKeys" runat="server" />
<asp:HiddenField ID="HidBuildFloorColm" runat="server" />
</form>
</body>
</html>
