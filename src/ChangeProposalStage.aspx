<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ChangeProposalStage.aspx.vb" Inherits="BPAMS.Common.ChangeProposalStage" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Change Proposal Stage</title>
<script type="text/javascript">
function clkGet() { RadAjaxManager1.AjaxRequest('get'); }
function clkChange() { if (confirm('Move this proposal back to In Process?')) RadAjaxManager1.AjaxRequest('change'); }
</script>
</head>
<body>
<form id="frmChangeProposalStage" runat="server">
<uc:header ID="Header1" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:Label ID="lblHeading1" runat="server" Text="Change Proposal Stage" Font-Bold="True" />
<div><asp:Label ID="lblError" runat="server" ForeColor="Red" /></div>
<table>
<tr><td><asp:Label ID="lblFileNotext" runat="server" /></td><td><asp:TextBox ID="txtFileNo" runat="server" /></td>
<td><input type="button" id="btnGet" value="Get Details" onclick="clkGet();" /> <input type="button" id="btnChangeStage" runat="server" value="Change Stage" onclick="clkChange();" /></td></tr>
</table>
<table>
<tr><td><asp:Label ID="lblPELNETIXNoHead" runat="server" /></td><td><asp:Label ID="lblFileno" runat="server" /></td><td>Date</td><td><asp:Label ID="lblDate" runat="server" /></td></tr>
<tr><td>Status</td><td><asp:Label ID="lblProposalstatus" runat="server" /> <asp:Label ID="lblProposalStage" runat="server" /></td><td>Unique ID</td><td><asp:Label ID="lblPinNo" runat="server" /></td></tr>
<tr><td>Case Type</td><td><asp:Label ID="lblCasetype" runat="server" /></td><td>Proposal Type</td><td><asp:Label ID="lblProposaltype" runat="server" /></td></tr>
<tr><td>Permission Type</td><td><asp:Label ID="lblPermissiontype" runat="server" /></td><td>Proposed Project</td><td><asp:Label ID="lblProposedProject" runat="server" /></td></tr>
<tr><td>Tenancy</td><td><asp:Label ID="lblTenancy" runat="server" /></td><td></td><td></td></tr>
</table>
<FarPoint:FpSpread ID="fpChallanInfo" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="4" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='4'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Challan No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Amount&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Payment Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Description&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<asp:HiddenField ID="hiddenChallanStatus" runat="server" />
<asp:HiddenField ID="hiddenProposalStage" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
