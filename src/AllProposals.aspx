<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AllProposals.aspx.vb" Inherits="BPAMS.Common.AllProposals" %>
<html>
<head runat="server"><title>Proposals</title>
<script type="text/javascript">
function clkStatusFlow(iMsgId, iProposalId) {
    window.open(document.getElementById('hidProposalStatusFlow').value + '?MessageId=' + iMsgId, '_blank');
}
function ShowDetails(iChallanId, iProposalId) {
    window.open(document.getElementById('hidReportDemandNoteForm').value + '?iChallanId=' + iChallanId + '&iID=' + iProposalId, '_blank');
}
</script>
</head>
<body>
<form id="frmAllProposals" runat="server">
<table>
<tr id="trStatus" runat="server"><td>
<input type="radio" id="radPending" name="radStatus" runat="server" checked="true" /><asp:Label ID="lblPendingR" runat="server" Text="Pending" />
<input type="radio" id="radRejected" name="radStatus" runat="server" /><asp:Label ID="lblRejectedR" runat="server" Text="Rejected" />
<input type="radio" id="radApproved" name="radStatus" runat="server" /><asp:Label ID="lblApprovedR" runat="server" Text="Approved" />
</td><td id="rdoStatusTool" runat="server">
<input type="radio" id="radReady" name="radStatus" runat="server" /><asp:Label ID="lblReady" runat="server" Text="Ready" />
</td></tr>
</table>
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
Proposals <asp:Label ID="lblPending" runat="server" />
<FarPoint:FpSpread ID="fpPendingProposals" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;File No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;File No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Case Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Proposal Date&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:TextBox ID="hidImagePath" runat="server" style="display:none" />
<asp:TextBox ID="hidProposalStatusFlow" runat="server" style="display:none" />
<asp:TextBox ID="hidReportDemandNoteForm" runat="server" style="display:none" />
<asp:LinkButton ID="List" runat="server" Text="List" OnClick="List_Click" />
</form>
</body>
</html>
