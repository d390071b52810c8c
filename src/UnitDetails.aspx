<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="UnitDetails.aspx.vb" Inherits="BPAMS.Common.UnitDetails" %>
<html>
<head id="Head1" runat="server"><title>Sanctioned Units</title>
<script type="text/javascript">
function AddRowsUnit() { __doPostBack('<%= txtOnTextChanged.UniqueID %>', ''); }
function clkDelete(iUnitId) {
    if (!confirm('Delete this unit?')) return;
    document.getElementById('<%= hidDelUnit.ClientID %>').value = iUnitId; __doPostBack('<%= Delete.UniqueID %>', '');
}
</script>
</head>
<body>
<form id="frmUnitWiseDetails" runat="server">
<asp:Label ID="ResultMessage" runat="server" />
<asp:Label ID="lblError" runat="server" />
<table><tr><td>No. of Units</td><td>:</td><td><asp:TextBox ID="txtNoofUnits" runat="server" /></td></tr></table>
<FarPoint:FpSpread ID="fpUnitDetails" runat="server">
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Sr. No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Unit Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Unit Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Carpet Area&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Delete&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets>
</FarPoint:FpSpread>
<asp:Button ID="Save" runat="server" Text="Save" />
<asp:LinkButton ID="txtOnTextChanged" runat="server" />
<asp:LinkButton ID="Delete" runat="server" OnClick="Delete_Click" />
<div style="display:none"><asp:TextBox ID="hidDelUnit" runat="server" /></div>
</form>
</body>
</html>
