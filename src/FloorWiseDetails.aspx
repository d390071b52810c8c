<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="FloorWiseDetails.aspx.vb" Inherits="BPAMS.Common.FloorWiseDetails" %>
<html>
<head runat="server"><title>Sanctioned Floors</title>
<script type="text/javascript">
function qs(sName) { var m = new RegExp('[?&]' + sName + '=([^&]*)', 'i').exec(window.location.search); return m ? m[1] : ''; }
function AddRowsFloor() { __doPostBack('<%= txtOnTextChanged.UniqueID %>', ''); }
function clkDelete(iFloorId) {
    if (!confirm('Delete this floor?')) return;
    document.getElementById('<%= hidDelFloor.ClientID %>').value = iFloorId; __doPostBack('<%= Delete.UniqueID %>', '');
}
function clkUnitDetails(iFloorId) {
    window.location.href = 'UnitDetails.aspx?iProposalId=' + qs('iProposalId') + '&FloorId=' + iFloorId + '&databy=' + qs('databy') + '&ischeckedby=' + qs('ischeckedby') + '&flag=' + qs('flag');
}
</script>
</head>
<body>
<form id="frmFloorWiseDetails" runat="server">
<asp:Label ID="ResultMessage" runat="server" />
<asp:Label ID="lblError" runat="server" />
<table><tr><td>No. of Floors</td><td>:</td><td><asp:TextBox ID="txtNoofFloors" runat="server" /></td></tr></table>
<FarPoint:FpSpread ID="fpFloorDetails" runat="server">
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Sr. No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Floor Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Slab Area&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Floor Height&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Delete&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Units&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets>
</FarPoint:FpSpread>
<asp:Button ID="Save" runat="server" Text="Save" />
<asp:LinkButton ID="txtOnTextChanged" runat="server" />
<asp:LinkButton ID="Delete" runat="server" OnClick="Delete_Click" />
<div style="display:none"><asp:TextBox ID="hidDelFloor" runat="server" /></div>
</form>
</body>
</html>
