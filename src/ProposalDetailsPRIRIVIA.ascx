<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ProposalDetailsPRIRIVIA.ascx.vb" Inherits="BPAMS.Common.ProposalDetailsPRIRIVIA" %>
<table width="100%">
<tr><td>Proposal No.</td><td><asp:Label ID="lblProposalNo" runat="server" /></td><td>Date</td><td><asp:Label ID="lblDate" runat="server" /></td></tr>
<tr><td>Title</td><td><asp:Label ID="lblTitle" runat="server" /></td><td>Architect</td><td><asp:Label ID="lblArchitectNm" runat="server" /></td></tr>
<tr><td>Ward</td><td><asp:Label ID="lblWardName" runat="server" /></td><td>Zone</td><td><asp:Label ID="lblZone" runat="server" /></td></tr>
<tr><td>Survey No.</td><td><asp:Label ID="lblSurveyNo" runat="server" /></td><td>Gut No.</td><td><asp:Label ID="lblGutNo" runat="server" /></td></tr>
<tr><td>Road / Street</td><td><asp:Label ID="lblRoadStreet" runat="server" /></td><td>Village</td><td><asp:Label ID="lblVillageNm" runat="server" /></td></tr>
<tr id="Tr1" runat="server"><td>C.S. No.</td><td><asp:Label ID="lblCSNo" runat="server" /></td><td>CTS No.</td><td><asp:Label ID="lblCTSNo" runat="server" /></td></tr>
<tr id="Tr2" runat="server"><td>T.P. Scheme</td><td><asp:Label ID="lblTPScheme" runat="server" /></td><td colspan="2"></td></tr>
</table>
