<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BuildingDetails2.aspx.vb" Inherits="BPAMS.Common.BuildingDetails2" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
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
// The number of buildings: blank rows are added up to it.
function chgNoOfBuildings() {
    var G = Grids[0], n = parseInt(document.getElementById('<%= txtNoofbuilding.ClientID %>').value, 10) || 0;
    while (G.Rows.length < n) G.AddRow(null, null, 1, null, { SRN: String(G.Rows.length + 1), Use: '0', SubUse: '0' });
}
// The use list of the page; a row's sub-uses follow its use.
window.Grids = window.Grids || [];
Grids.OnReady = function (G) {
    G.Cols.Use.Enum = document.getElementById('<%= hdnUseEnums.ClientID %>').value;
    G.Cols.Use.EnumKeys = document.getElementById('<%= hdnUseEnumKeys.ClientID %>').value;
};
Grids.OnAfterValueChanged = function (G, Row, sCol, sValue) {
    if (sCol != 'Use') return;
    var x = new XMLHttpRequest();
    x.open('GET', 'BuildingDetails2.aspx/fillSubUse?parentId=' + encodeURIComponent(sValue) + '&isOne=false', true);
    x.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
    x.onload = function () { var a = JSON.parse(x.responseText).d.split('^@^'); Row.SubUseEnum = a[0]; Row.SubUseEnumKeys = a[1]; G.SetValue(Row, 'SubUse', '0'); };
    x.send();
};
</script>
</head>
<body>
<form id="frmBuildingdetails" runat="server">
<uc:header ID="Header1" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<table>
<tr><td>No. of Buildings</td><td>:</td><td><asp:TextBox ID="txtNoofbuilding" runat="server" onchange="chgNoOfBuildings();" /></td>
<td><img id="imgsave" runat="server" src="images/icons/save.gif" alt="Save" onclick="clkSave();" />
<img id="imgcloseicon" runat="server" src="images/icons/close.gif" alt="Close" onclick="window.close();" />
<button id="btnSave" runat="server" type="button" visible="false" onclick="clkSave();">Save</button></td></tr>
</table>
<bdo Layout_Url="BuildingDetails2Layout.xml" Data_Url="BuildingDetails1.asmx/GetBuildingDetailsZALVERO" Data_Method="Post"
    Data_Param_iProposalID="<%= hidPropopsalID.Value %>" Data_Param_sOrgName="<%= hidsOrgName.Value %>"></bdo>
<asp:LinkButton ID="save" runat="server" OnClick="save_Click" />
<asp:HiddenField ID="hdnValidateBuildingHeight" runat="server" />
<asp:HiddenField ID="hdnValidateBuildingFloors" runat="server" />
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
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
