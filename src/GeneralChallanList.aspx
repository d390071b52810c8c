<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="GeneralChallanList.aspx.vb" Inherits="BPAMS.Common.GeneralChallanList" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>General Challans</title>
<script type="text/javascript">
function el(id) { return document.getElementById(id); }
function EditChallanDetails(iTaskType, iChallanId, iStatus) { window.open('GeneralChallan.aspx?pFormat=' + iTaskType + '&ChallanID=' + iChallanId, 'GeneralChallan'); }
function NewChallan() { window.open('GeneralChallan.aspx?pFormat=1&ChallanID=0', 'GeneralChallan'); }
function SetDates() { el('hidfromDate').value = el('txtFromDate').value; el('hidToDate').value = el('txtToDate').value; return true; }
</script>
</head>
<body>
<form id="frmChallanList" runat="server">
<uc:header ID="Header1" runat="server" />
<ralnetec:ToolBar ID="seTB" runat="server">
<ralnetec:ButtonItem ID="btnScrutiny" runat="server" Text="New Challan" Icons="new.gif" OnClickCall="javascript:NewChallan()" />
</ralnetec:ToolBar>
<table>
<tr><td>From</td><td><asp:TextBox ID="txtFromDate" runat="server" /><asp:HiddenField ID="hidfromDate" runat="server" /></td>
<td>To</td><td><asp:TextBox ID="txtToDate" runat="server" /><asp:HiddenField ID="hidToDate" runat="server" /></td>
<td>Challan No.</td><td><asp:TextBox ID="txtChallanNo" runat="server" /></td>
<td><asp:Button ID="btnGo" runat="server" Text="Go" OnClientClick="return SetDates();" /></td></tr>
<tr><td colspan="7">Total challans: <asp:Label ID="lblTotChallan" runat="server" /></td></tr>
</table>
<FarPoint:FpSpread ID="fpsChallanList" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="8" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='8'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Challan Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Challan No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;File No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Owner Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Sub Area&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Amount&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;Challan Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<asp:TextBox ID="hidPaymentmode" runat="server" style="display:none" />
<asp:Label ID="lblErrorMsg" runat="server" ForeColor="Red" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
