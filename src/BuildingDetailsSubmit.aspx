<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BuildingDetailsSubmit.aspx.vb" Inherits="BPAMS.Common.BuildingDetailsSubmit" %>
<html>
<head runat="server"><title>Building Details</title>
<script type="text/javascript">
function AddRowsBldg() { __doPostBack('<%= txtOnTextChanged.UniqueID %>', ''); }
function clkFloorDetails(iNoOfFloor, iBuildingId) {
    window.open('frmBuildingFloor.aspx?BuildingId=' + iBuildingId + '&iNoOfFloor=' + iNoOfFloor, 'Floor', document.getElementById('<%= HidSetPopWidth.ClientID %>').value);
}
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
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="14" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='14'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Sr. No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Building Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Building Use&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Building Sub Use&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Building Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Seating Capacity&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Building Height&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;No. of Floors&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='8'&gt;&lt;Data type='System.String'&gt;Sub Use&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='9'&gt;&lt;Data type='System.String'&gt;Building ID&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='10'&gt;&lt;Data type='System.String'&gt;No. of WCs&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='11'&gt;&lt;Data type='System.String'&gt;Terrace Area&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='12'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='13'&gt;&lt;Data type='System.String'&gt;Floor Details&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets>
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
