<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="SanctionDetails.aspx.vb" Inherits="BPAMS.Common.SanctionDetails" %>
<html>
<head id="Head1" runat="server"><title>Sanction Details</title></head>
<body>
<form id="form1" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:RadioButton ID="rdoDrawing" runat="server" GroupName="PlotDetails" Text="As per Drawing" AutoPostBack="true" />
<asp:RadioButton ID="rdoAuthority" runat="server" GroupName="PlotDetails" Text="As per Authority" AutoPostBack="true" />
<asp:Label ID="lblError" runat="server" />
<table id="tblPlot">
<tr id="trReadyRecknorRate" runat="server"><td>Ready Reckoner Rate</td><td><asp:TextBox ID="txtReadyRecknorRate" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Plot Use</td><td><asp:TextBox ID="txtPLOTSUSE" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Plot Sub Use</td><td><asp:TextBox ID="txtPLOTSUBUSE" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Gross Plot Area</td><td><asp:TextBox ID="txtGROSSPLOTAREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Net Plot Area</td><td><asp:TextBox ID="txtNETPLOTAREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Balance Plot Area</td><td><asp:TextBox ID="txtBALANCEPLOTAREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Net Plot Area Plus Addition</td><td><asp:TextBox ID="txtNETPLOTAREA_PLUS_ADDITION" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Average Plot Width</td><td><asp:TextBox ID="txtAVERAGE_PLOTWIDTH" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Average Plot Depth</td><td><asp:TextBox ID="txtAVERAGE_PLOTDEPTH" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Consumed FSI</td><td><asp:TextBox ID="txtCONSUME_FSI" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Permissible FSI</td><td><asp:TextBox ID="txtPERM_FSI" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Existing FSI</td><td><asp:TextBox ID="txtEXISTING_FSI" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Additional FSI</td><td><asp:TextBox ID="txtADDITIONALFSI" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Extra FSI</td><td><asp:TextBox ID="txtEXTRAFSI" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Proposed FSI</td><td><asp:TextBox ID="txtProposedFSI" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Internal Road Area</td><td><asp:TextBox ID="txtINETRNAL_ROADAREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Club House Area</td><td><asp:TextBox ID="txtCLUBHOUSE_AREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Amenity Area</td><td><asp:TextBox ID="txtAMENITY_AREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Reservation Area</td><td><asp:TextBox ID="txtRESERVATION_AREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Hardship Area</td><td><asp:TextBox ID="txtHARDSHIP_AREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Sub-structure Area</td><td><asp:TextBox ID="txtSUBSTRUCTURE_AREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Open Space Area</td><td><asp:TextBox ID="txtOPENSPACE_AREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>V-shaft Hardship Area</td><td><asp:TextBox ID="txtVSHAFTHARDSHIP_AREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Total Basement Area</td><td><asp:TextBox ID="txtTOTAL_BASEMENTAREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Total Parking Area</td><td><asp:TextBox ID="txtTOTAL_PARKINGAREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Road Widening Area</td><td><asp:TextBox ID="txtROADWIDENING_AREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Proposed Built-up Area</td><td><asp:TextBox ID="txtProposedBUA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Total Coverage</td><td><asp:TextBox ID="txtTOTALCOVERAGE" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Excess Coverage</td><td><asp:TextBox ID="txtEXCESS_COVERAGE" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Excess Tenement</td><td><asp:TextBox ID="txtEXCESS_TENEMENT" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Excess Balcony</td><td><asp:TextBox ID="txtEXCESS_BALCONY" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Existing Structure Area</td><td><asp:TextBox ID="txtEXISTING_STRUCTUREAREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Basement Store</td><td><asp:TextBox ID="txtBASEMENTSTORE" runat="server" ReadOnly="true" /></td></tr>
<tr><td>DP Road Area</td><td><asp:TextBox ID="txtDPROAD_AREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Slum TDR Area</td><td><asp:TextBox ID="txtSLUM_TDRAREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Amenity TDR Area</td><td><asp:TextBox ID="txtAMENITY_TDRAREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Surrendered Area</td><td><asp:TextBox ID="txtSURRENDERED_AREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Temporary Construction Area</td><td><asp:TextBox ID="txtTEMPORARYCONSTAREA" runat="server" ReadOnly="true" /></td></tr>
<tr><td>No. of Sub-structures</td><td><asp:TextBox ID="txtSUBSTRUCTURE_NO" runat="server" ReadOnly="true" /></td></tr>
<tr><td>Podium</td><td><asp:TextBox ID="txtPODIUM" runat="server" ReadOnly="true" /></td></tr>
<tr><td>No. of Industrial Units</td><td><asp:TextBox ID="txtINDUNIT_NO" runat="server" ReadOnly="true" /></td></tr>
</table>
<radA:RadSplitter ID="RadSplitter1" runat="server">
<radA:RadPane ID="navigationPane" runat="server">
<radA:RadTreeView ID="tvBuildingDetails" runat="server" />
</radA:RadPane>
<radA:RadSplitBar ID="RadSplitbar1" runat="server" />
<radA:RadPane ID="contentPane" runat="server">
<radA:RadSplitter ID="RadSplitter2" runat="server">
<radA:RadPane ID="topPane" runat="server">
<table>
<tr><td>File No.</td><td><asp:Label ID="lblFileNo" runat="server" /></td><td>Date of Sanction</td><td><asp:Label ID="lblDateSanction" runat="server" /></td></tr>
<tr><td>Buildings</td><td><asp:Label ID="lblBuildings" runat="server" /></td><td>Building Uses</td><td><asp:Label ID="lblBuildingUse" runat="server" /></td></tr>
<tr><td>Floors</td><td><asp:Label ID="lblUnits" runat="server" /></td><td>Sanctioned By</td><td><asp:Label ID="lblAuthName" runat="server" /></td></tr>
</table>
<div id="lblSelectedNode" runat="server"></div>
</radA:RadPane>
<radA:RadSplitBar ID="RadSplitbar2" runat="server" />
<radA:RadPane ID="bottomPane" runat="server">
<asp:ListView ID="lvBuildingDetails" runat="server" Visible="false">
<LayoutTemplate><table id="tblBuildings"><tr><th>Building</th><th>Type</th><th>Height</th><th>Basements</th><th>Front</th><th>Rear</th><th>Side 1</th><th>Side 2</th></tr>
<tr id="itemPlaceholder" runat="server" /></table>
<asp:DataPager ID="dpBuildings" runat="server" PageSize="10"><Fields><asp:NumericPagerField /></Fields></asp:DataPager></LayoutTemplate>
<ItemTemplate><tr><td><%# Eval("Name") %></td><td><%# Eval("BuildingTypeName") %></td><td><%# Eval("BuildingHeight") %></td><td><%# Eval("NoOfBasement") %></td>
<td><%# Eval("FrontMargin") %></td><td><%# Eval("RearMargin") %></td><td><%# Eval("Side1Margin") %></td><td><%# Eval("Side2Margin") %></td></tr></ItemTemplate>
</asp:ListView>
<asp:ListView ID="lvBuildingUseDetails" runat="server" Visible="false">
<LayoutTemplate><table id="tblBuildingUses"><tr><th>Use</th><th>Sub Use</th></tr>
<tr id="itemPlaceholder" runat="server" /></table>
<asp:DataPager ID="dpBuildingUses" runat="server" PageSize="10"><Fields><asp:NumericPagerField /></Fields></asp:DataPager></LayoutTemplate>
<ItemTemplate><tr><td><%# Eval("BuildingUseName") %></td><td><%# Eval("BuildingSubUseName") %></td></tr></ItemTemplate>
</asp:ListView>
<asp:ListView ID="lvFloorDetails" runat="server" Visible="false">
<LayoutTemplate><table id="tblFloors"><tr><th>Floor</th><th>Slab Area</th><th>Floor Height</th></tr>
<tr id="itemPlaceholder" runat="server" /></table>
<asp:DataPager ID="dpFloors" runat="server" PageSize="10"><Fields><asp:NumericPagerField /></Fields></asp:DataPager></LayoutTemplate>
<ItemTemplate><tr><td><%# Eval("FloorName") %></td><td><%# Eval("SlabArea") %></td><td><%# Eval("FloorHeight") %></td></tr></ItemTemplate>
</asp:ListView>
<asp:ListView ID="lvFlatDetails" runat="server" Visible="false">
<LayoutTemplate><table id="tblUnits"><tr><th></th><th>Unit</th><th>Carpet Area</th></tr>
<tr id="itemPlaceholder" runat="server" /></table>
<asp:DataPager ID="dpUnits" runat="server" PageSize="10"><Fields><asp:NumericPagerField /></Fields></asp:DataPager></LayoutTemplate>
<ItemTemplate><tr><td><img src="<%# getImage(Eval("Type")) %>" alt="" /></td><td><%# Eval("Name") %></td><td><%# Eval("Carpet_Area") %></td></tr></ItemTemplate>
</asp:ListView>
</radA:RadPane>
</radA:RadSplitter>
</radA:RadPane>
</radA:RadSplitter>
<asp:HiddenField ID="hidBuildingId" runat="server" />
<asp:HiddenField ID="hidBuildingUseId" runat="server" />
<asp:HiddenField ID="hidFloorId" runat="server" />
<asp:HiddenField ID="hidPageName" runat="server" />
<input type="hidden" id="hidChallanId" runat="server" />
<asp:HiddenField ID="hfSelectedTab" runat="server" />
</form>
</body>
</html>
