<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ListProposalPRIRIVIA.ascx.vb" Inherits="BPAMS.Common.ListProposalPRIRIVIA" %>
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
Total Proposals: <asp:Label ID="lblTotalProposals" runat="server" />
<FarPoint:FpSpread ID="fplistProposal" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="7"/></Sheets></FarPoint:FpSpread>
