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
<script runat="server">
    ''' <summary>The sheet's column headers, named by what the code puts in each column.</summary>
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        Dim aLabels() As String = {"Sr. No.", "Building Name", "Building Type", "Building Height", "Floors", "Delete"}
        For i As Integer = 0 To aLabels.Length - 1
            fpNoOfbuilding.ActiveSheetView.Columns(i).Label = aLabels(i)
        Next
    End Sub

    ''' <summary>The first use of each building listed, as "BuildingId: BuildingUseId" pairs: the floors the floor link opens are those of that use.</summary>
    Function BuildingUses() As String
        Dim oPairs As New System.Collections.Generic.List(Of String)
        For i As Integer = 0 To fpNoOfbuilding.ActiveSheetView.RowCount - 1
            Dim dt As System.Data.DataTable = New RALNETEC.BPAMS.B_SanctionBuildingUse().GetSantionBuildingUse(fpNoOfbuilding.ActiveSheetView.Rows(i).Tag).Tables(0)
            If dt.Rows.Count > 0 Then oPairs.Add(dt.Rows(0)("BuildingId") & ": " & dt.Rows(0)("BuildingUseId"))
        Next
        Return String.Join(", ", oPairs)
    End Function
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
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" /></Sheets>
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
