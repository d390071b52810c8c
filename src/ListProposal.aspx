<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ListProposal.aspx.vb" Inherits="BPAMS.Common.ListProposal" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Proposal List</title>
<script type="text/javascript">
function clkGO() {
    document.getElementById('hidDtFrom').value = document.getElementById('txtDtFrom').value;
}
</script>
</head>
<body>
<form id="frmlistProposal1" runat="server">
<uc:header ID="Header1" runat="server" />
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
<table>
<tr id="trApplicant" runat="server" visible="false"><td>Applicant</td><td>
<asp:DropDownList ID="cboApplicant" runat="server" AutoPostBack="True">
<asp:ListItem Value="0">Select</asp:ListItem><asp:ListItem Value="1">Architect</asp:ListItem><asp:ListItem Value="2">License Engineer</asp:ListItem>
</asp:DropDownList></td></tr>
<tr id="trArchitect" runat="server" visible="false"><td>Consultant</td><td><asp:DropDownList ID="cboArchitect" runat="server" /></td></tr>
<tr><td>Status</td><td><asp:DropDownList ID="cboStatus" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblBCPNo" runat="server" /></td><td><asp:TextBox ID="txtBCPNO" runat="server" /></td></tr>
<tr><td>Date (dd/mm/yyyy)</td><td><asp:TextBox ID="txtDtFrom" runat="server" /><asp:TextBox ID="hidDtFrom" runat="server" style="display:none" />
<asp:LinkButton ID="btnGO" runat="server" Text="Go" /></td></tr>
</table>
Total Proposals: <asp:Label ID="lblTotalPraposals" runat="server" />
<FarPoint:FpSpread ID="fplistProposal" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="9" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='9'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Legend&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Proposal No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Consultant Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Proposed Project&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Case Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;Inward Date&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='8'&gt;&lt;Data type='System.String'&gt;Start Date&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<table>
<tr id="trProposalStatus" runat="server"><td>Proposal Status</td></tr>
<tr id="trother" runat="server"><td><asp:Label ID="lblApproved" runat="server" Text="Approved" /> <asp:Label ID="lblObjectionSent" runat="server" Text="Objection Sent" /> <asp:Label ID="lblUnderReview" runat="server" Text="Under Review" /></td></tr>
<tr id="trDcrcellLegends" runat="server" visible="false"><td>
<img id="imgConvPn" runat="server" alt="" /><asp:Label ID="lblConvPn" runat="server" Text="Conversion Pending" />
<img id="imgConvDn" runat="server" alt="" /><asp:Label ID="lblConvDn" runat="server" Text="Conversion Done" />
<img id="imgScrDn" runat="server" alt="" /><asp:Label ID="lblScrDn" runat="server" Text="Scrutiny Done" />
<img id="imgDrawingPass" runat="server" alt="" /><asp:Label ID="lblDrawingPass" runat="server" Text="Drawing Pass" />
<img id="imgPrintpn" runat="server" alt="" /><asp:Label ID="lblPrintpn" runat="server" Text="Printing Pending" />
<img id="imgPrintdn" runat="server" alt="" /><asp:Label ID="lblPrintdn" runat="server" Text="Printing Done" />
<img id="imgDrawingRej" runat="server" alt="" /><asp:Label ID="lblDrawingRej" runat="server" Text="Drawing Rejected" />
</td></tr>
</table>
<asp:HiddenField ID="hfSearch" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
