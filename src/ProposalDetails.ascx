<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ProposalDetails.ascx.vb" Inherits="BPAMS.Common.ProposalDetails" %>
<table width="100%">
<tr><td><asp:Label ID="lblProposalHead" runat="server" /></td><td><asp:Label ID="lblProposalNo" runat="server" /></td>
    <td>Case Type</td><td><asp:Label ID="lblCaseType" runat="server" /></td></tr>
<tr id="tbAMC" runat="server"><td><asp:Label ID="lblAreaText" runat="server" Text="Area" /></td><td><asp:Label ID="lblArea" runat="server" /></td></tr>
<tr id="tbAMC1" runat="server"><td>Ward Code</td><td><asp:Label ID="lblWardCode" runat="server" /></td><td>Ward Name</td><td><asp:Label ID="lblWardName" runat="server" /></td></tr>
<tr id="tbPMC" runat="server"><td colspan="4"></td></tr>
<tr id="tbPMC1" runat="server"><td colspan="4"></td></tr>
<tr id="tbTMC" runat="server"><td><asp:Label ID="lbltxtSectorCode" runat="server" Text="Sector Code" /></td><td><asp:Label ID="lblSectorCode" runat="server" /></td></tr>
<tr id="tbTMC1" runat="server"><td><asp:Label ID="lbltxtSectorName" runat="server" Text="Sector Name" /></td><td><asp:Label ID="lblSectorName" runat="server" /></td></tr>
</table>
