<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BuildingDetails.aspx.vb" Inherits="BPAMS.Common.BuildingDetails" %>
<html>
<head runat="server"><title>Sanctioned Buildings</title>
<script type="text/javascript">
function qs(sName) { var m = new RegExp('[?&]' + sName + '=([^&]*)', 'i').exec(window.location.search); return m ? m[1] : ''; }
function AddRowsBldg() { __doPostBack('<%= txtOnTextChanged.UniqueID %>', ''); }
function Details(iBuildingId) { document.getElementById('<%= hidBuildingId.ClientID %>').value = iBuildingId; __doPostBack('<%= fillBuildingData.UniqueID %>', ''); }
function clkDelete(iBuildingId) {
    if (!confirm('Delete this building?')) return;
    document.getElementById('<%= hidBuildingId.ClientID %>').value = iBuildingId; __doPostBack('<%= Delete.UniqueID %>', '');
}
var oBuildingUses = {<%= BuildingUses() %>};
function clkBuildingFloorDetails(iBuildingId, iProposalId) {
    window.location.href = 'FloorWiseDetails.aspx?iProposalId=' + iProposalId + '&BuildingId=' + iBuildingId + '&BuildingUseId=' + (oBuildingUses[iBuildingId] || 0) + '&databy=' + qs('databy') + '&ischeckedby=' + qs('ischeckedby') + '&flag=' + qs('flag');
}
</script>
</head>
<body>
<form id="frmBuildingdetails" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:Label ID="ResultMessage" runat="server" />
<table>
<tr><td><asp:Label ID="lblWings" runat="server" /><asp:Label ID="lblOfBuildings" runat="server" /></td><td>:</td><td><asp:TextBox ID="txtNoofbuilding" runat="server" Enabled="false" /></td></tr>
</table>
<FarPoint:FpSpread ID="fpNoOfbuilding" runat="server">
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Sr. No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Building Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Building Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Building Height&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Floors&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Delete&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets>
</FarPoint:FpSpread>
<fieldset id="fldDetails" runat="server">
<table>
<tr><td>Work Name</td><td><asp:TextBox ID="txtPWORKNAME" runat="server" /></td></tr>
<tr><td>Front Margin</td><td><asp:TextBox ID="txtFrontMargin" runat="server" /></td></tr>
<tr><td>Rear Margin</td><td><asp:TextBox ID="txtRearMargin" runat="server" /></td></tr>
<tr><td>Side 1 Margin</td><td><asp:TextBox ID="txtSide1Margin" runat="server" /></td></tr>
<tr><td>Side 2 Margin</td><td><asp:TextBox ID="txtSide2Margin" runat="server" /></td></tr>
</table>
</fieldset>
<asp:LinkButton ID="save" runat="server" Text="Save" OnClick="save_Click" />
<asp:LinkButton ID="txtOnTextChanged" runat="server" />
<asp:LinkButton ID="ReadXML" runat="server" OnClick="ReadXML_Click" />
<asp:LinkButton ID="Delete" runat="server" OnClick="Delete_Click" />
<asp:LinkButton ID="fillBuildingData" runat="server" />
<asp:HiddenField ID="hidBuildingId" runat="server" />
<div style="display:none">
<asp:TextBox ID="TXTIsTheBuildingInVicinityOfAerodromes" runat="server" />
<asp:TextBox ID="txtAreaXML" runat="server" />
<asp:TextBox ID="hidXmlFile" runat="server" />
</div>
</form>
</body>
</html>
