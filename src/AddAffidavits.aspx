<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AddAffidavits.aspx.vb" Inherits="BPAMS.Common.AddAffidavits" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Affidavits</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
</head>
<body>
<form id="form1" runat="server">
<uc:header ID="Header1" runat="server" />
<asp:Label ID="lblerror" runat="server" />
<table width="100%">
<tr><td>File No.</td><td><asp:Label ID="txtVPNo" runat="server" /></td><td>Case Type</td><td><asp:Label ID="txtCaseType" runat="server" /></td></tr>
<tr><td>Proposal Date</td><td><asp:Label ID="txtProposalDate" runat="server" /></td><td>Zone</td><td><asp:Label ID="cboSector" runat="server" /></td></tr>
<tr><td>Proposal Type</td><td><asp:Label ID="cboProposlType" runat="server" /></td><td>Proposed Project</td><td><asp:Label ID="cboProposedProject" runat="server" /></td></tr>
<tr><td>Status</td><td><asp:Label ID="lblProposalStatus" runat="server" /></td><td><asp:Label ID="lblArchName" runat="server" Text="Architect Name" /></td><td><asp:Label ID="txtArchName" runat="server" /></td></tr>
<tr><td>Applicant</td><td><asp:Label ID="txtFullNameofApplicant" runat="server" /></td><td>Address</td><td><asp:Label ID="txtAddressofApplicant" runat="server" /></td></tr>
<tr><td>Developer</td><td><asp:Label ID="lblDeveloperName" runat="server" /></td><td>Property</td><td><asp:Label ID="lblPropertyAddress" runat="server" /></td></tr>
<tr><td colspan="4"><asp:Literal ID="ltrSiteVisitHistory" runat="server" /></td></tr>
<tr><td colspan="4"><asp:Label ID="Label1" runat="server" Text="Attach: attach the quarter's affidavit" /> <asp:Label ID="Label2" runat="server" Text="View: attached" /> <asp:Label ID="Label3" runat="server" Text="Verified" /> <asp:Label ID="Label4" runat="server" Text="Rejected with warnings" /> <asp:Label ID="Label5" runat="server" Text="-: not applicable" /></td></tr>
<tr id="trAffidavits" runat="server"><td colspan="4">
<bdo Layout_Url="../DataServices/AffidavitQuarters.xml" Data_Url="../DataServices/WS_Affidavits.asmx/GetAffidavit" Data_Method="Post" Data_Param_proposalid="<%= ProposalID %>"></bdo>
</td></tr>
</table>
<asp:HiddenField ID="hidProposalid" runat="server" />
<asp:HiddenField ID="hidMessageId" runat="server" />
<asp:HiddenField ID="hidStatus" runat="server" />
<uc:footer ID="Footer1" runat="server" />
<script type="text/javascript">
function clkAttach(iAffidavit, iCategory, iQuarter, iYear) {
    window.open('AttchAffidavitFiles.aspx?iProposalid=' + document.getElementById('<%= hidProposalid.ClientID %>').value + '&iAffidavit=' + (iAffidavit || 0) +
        '&iCategory=' + iCategory + '&isubCategory=' + iQuarter + '&Years=' + iYear + '&iStatus=' + document.getElementById('<%= hidStatus.ClientID %>').value + '&ival=1', 'Attach', 'width=700,height=500');
}
</script>
</form>
</body>
</html>
