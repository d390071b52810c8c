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
<script runat="server">
    ''' <summary>The sheet's column headers, named by what the code puts in each column (the code renames some).</summary>
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        Dim aLabels() As String = {"Sr. No.", "Floor Name", "Slab Area", "Floor Height", "Delete", "Units"}
        For i As Integer = 0 To aLabels.Length - 1
            fpFloorDetails.ActiveSheetView.Columns(i).Label = aLabels(i)
        Next
    End Sub
</script>
</head>
<body>
<form id="frmFloorWiseDetails" runat="server">
<asp:Label ID="ResultMessage" runat="server" />
<asp:Label ID="lblError" runat="server" />
<table><tr><td>No. of Floors</td><td>:</td><td><asp:TextBox ID="txtNoofFloors" runat="server" /></td></tr></table>
<FarPoint:FpSpread ID="fpFloorDetails" runat="server">
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" /></Sheets>
</FarPoint:FpSpread>
<asp:Button ID="Save" runat="server" Text="Save" />
<asp:LinkButton ID="txtOnTextChanged" runat="server" />
<asp:LinkButton ID="Delete" runat="server" OnClick="Delete_Click" />
<div style="display:none"><asp:TextBox ID="hidDelFloor" runat="server" /></div>
</form>
</body>
</html>
