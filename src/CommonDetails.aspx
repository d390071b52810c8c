<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="CommonDetails.aspx.vb" Inherits="BPAMS.Common.CommonDetails" %>
<html>
<head runat="server"><title>Remarks</title></head>
<body>
<form id="frmCommonDetails" runat="server">
<table id="tabHRemarks" runat="server" width="100%"><tr><td id="cellHRemarks" runat="server">User Remarks</td></tr></table>
<table width="100%">
  <tr><td id="idremark" runat="server"><asp:Label ID="lblRemarks" runat="server" /></td></tr>
  <tr><td id="idfpSpread" runat="server"><FarPoint:FpSpread ID="fpsUserRemarks" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="9" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='9'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Designation&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Date&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='8'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr>
  <tr id="tr_Head" runat="server"><td>
    <table id="tabHRRemarks" runat="server" width="100%"><tr><td id="cellHRRemarks" runat="server"><asp:Label ID="lblRejectionRemarks" runat="server" Text="Rejection Remarks" /></td></tr></table>
    <table id="tabRRemarks" runat="server" width="100%"><tr><td><asp:Label ID="lblRRemarks" runat="server" />
      <FarPoint:FpSpread ID="FpRejectionRemarks" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="8" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='8'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Drawing Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Drawing Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Document Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Document Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Site Visit Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Site Visit Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;Other Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr></table>
  </td></tr>
  <tr id="tr6" runat="server"><td>
    <asp:Panel ID="pnlProposalFlow" runat="server">
      <table id="tabHProposalFlow" runat="server" width="100%"><tr><td id="cellHProposalFlow" runat="server">Proposal Flow</td></tr></table>
      <table id="tabProposalFlow" runat="server" width="100%"><tr id="tabProposalFlow1" runat="server"><td><iframe id="ifrmFlow" runat="server" width="100%" height="300" frameborder="0"></iframe></td></tr></table>
    </asp:Panel>
  </td></tr>
</table>
<asp:Panel ID="pnlScrutinyRemarks" runat="server" Visible="false">
  <table width="100%">
    <tr id="trDRemarks" runat="server" visible="false"><td><table id="tabHDRemarks" runat="server" width="100%"><tr><td id="cellHDRemarks" runat="server"><asp:Label ID="lbldcr" runat="server" Text="DCR Cell Remarks" /></td></tr></table></td></tr>
    <tr id="trDRemarks1" runat="server" visible="false"><td><table id="tabDRemarks" runat="server" width="100%"><tr><td><asp:Label ID="lblDRemarks" runat="server" /></td></tr></table></td></tr>
    <tr id="trDRemarks2" runat="server" visible="false"><td><FarPoint:FpSpread ID="fpDCRRemark" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="7" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='7'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Drawing&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Drawing No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Line No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr>
  </table>
</asp:Panel>
<asp:HiddenField ID="hidColor" runat="server" />
</form>
</body>
</html>
