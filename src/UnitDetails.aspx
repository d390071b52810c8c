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
<script runat="server">
    ''' <summary>The sheet's column headers, named by what the code puts in each column (the code renames some).</summary>
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        Dim aLabels() As String = {"Sr. No.", "Unit Name", "Unit Type", "Carpet Area", "Delete"}
        For i As Integer = 0 To aLabels.Length - 1
            fpUnitDetails.ActiveSheetView.Columns(i).Label = aLabels(i)
        Next
    End Sub
</script>
</head>
<body>
<form id="frmUnitWiseDetails" runat="server">
<asp:Label ID="ResultMessage" runat="server" />
<asp:Label ID="lblError" runat="server" />
<table><tr><td>No. of Units</td><td>:</td><td><asp:TextBox ID="txtNoofUnits" runat="server" /></td></tr></table>
<FarPoint:FpSpread ID="fpUnitDetails" runat="server">
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" /></Sheets>
</FarPoint:FpSpread>
<asp:Button ID="Save" runat="server" Text="Save" />
<asp:LinkButton ID="txtOnTextChanged" runat="server" />
<asp:LinkButton ID="Delete" runat="server" OnClick="Delete_Click" />
<div style="display:none"><asp:TextBox ID="hidDelUnit" runat="server" /></div>
</form>
</body>
</html>
