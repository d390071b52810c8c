<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BuildingDetailsSubmit.aspx.vb" Inherits="BPAMS.Common.BuildingDetailsSubmit" %>
<html>
<head runat="server"><title>Building Details</title>
<script type="text/javascript">
function AddRowsBldg() { __doPostBack('<%= txtOnTextChanged.UniqueID %>', ''); }
function clkFloorDetails(iNoOfFloor, iBuildingId) {
    window.open('frmBuildingFloor.aspx?BuildingId=' + iBuildingId + '&iNoOfFloor=' + iNoOfFloor, 'Floor', document.getElementById('<%= HidSetPopWidth.ClientID %>').value);
}
</script>
<script runat="server">
    ''' <summary>The sheet's column headers, named by what the code puts in each column (the code renames some).</summary>
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        Dim aLabels() As String = {"Sr. No.", "Building Name", "Building Use", "Building Sub Use", "Building Type", "Seating Capacity", "Building Height", "No. of Floors", "Sub Use", "Building ID", "No. of WCs", "Terrace Area", "", "Floor Details"}
        For i As Integer = 0 To aLabels.Length - 1
            fpNoOfbuilding.ActiveSheetView.Columns(i).Label = aLabels(i)
        Next
    End Sub
</script>
</head>
<body>
<form id="frmBuildingdetails" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:Label ID="lblSubmitNote" runat="server" Visible="false" />
<table>
<tr><td>No. of Buildings</td><td>:</td><td><asp:TextBox ID="txtNoofbuilding" runat="server" /></td>
<td id="tdTotalbuiltuplbl" runat="server" style="display:none">Total Built-up Area</td><td id="tdTotalbuiltupColon" runat="server" style="display:none">:</td>
<td id="tdTotalbuiltup" runat="server" style="display:none"><asp:Label ID="lblTotalBuiltup" runat="server" /></td></tr>
</table>
<FarPoint:FpSpread ID="fpNoOfbuilding" runat="server">
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="14" /></Sheets>
</FarPoint:FpSpread>
<asp:Label ID="lblerror" runat="server" />
<asp:LinkButton ID="txtOnTextChanged" runat="server" />
<asp:LinkButton ID="save" runat="server" />
<input type="button" id="btSave" runat="server" value="Save" onclick="__doPostBack('save','');" />
<input type="button" id="btnback" runat="server" value="Back" onclick="history.back();" />
<asp:HiddenField ID="hidNewlyAddedColumnsIndexes" runat="server" />
<asp:HiddenField ID="hidNewlyAddedColumnsHeadings" runat="server" />
<asp:HiddenField ID="hidProposalID" runat="server" />
<asp:HiddenField ID="hidBackCount" runat="server" />
<asp:HiddenField ID="hidIval" runat="server" />
<asp:HiddenField ID="hidCreate" runat="server" />
<asp:HiddenField ID="hidEditFlag" runat="server" />
<asp:HiddenField ID="HidSetPopWidth" runat="server" />
</form>
</body>
</html>
