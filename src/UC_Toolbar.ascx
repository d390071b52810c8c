<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="UC_Toolbar.ascx.vb" Inherits="BPAMS.Common.UC_Toolbar" %>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:Repeater ID="Repeater1" runat="server">
<ItemTemplate><a href="#" onclick="<%# XPath("@OnClick") %>;return false;"><%# XPath("@Text") %></a> </ItemTemplate>
</asp:Repeater>
<asp:HiddenField ID="hidFileNo" runat="server" />
<asp:HiddenField ID="hidAutoDCRRun" runat="server" />
<asp:HiddenField ID="hidPath" runat="server" />
<asp:HiddenField ID="hidCreatedOfficeId" runat="server" />
<asp:HiddenField ID="hidTempFileNo" runat="server" />
<asp:HiddenField ID="hidChallanStatusOnAck" runat="server" />
<asp:HiddenField ID="hidChkPayemt" runat="server" />
<asp:HiddenField ID="hidChallantype" runat="server" />
<asp:HiddenField ID="hidDiscretion" runat="server" />
<asp:HiddenField ID="hidReferenceId" runat="server" />
<asp:HiddenField ID="hidDocStatus" runat="server" />
<asp:HiddenField ID="hidSiteStatus" runat="server" />
<asp:HiddenField ID="hidDwgStatus" runat="server" />
<asp:HiddenField ID="hidState" runat="server" />
<asp:HiddenField ID="hidival" runat="server" />
<asp:HiddenField ID="hidScrutinyFees" runat="server" />
<asp:HiddenField ID="hidApplicationType" runat="server" />
<asp:HiddenField ID="hidClientSpecific" runat="server" />
<asp:HiddenField ID="hidDiscretionPath" runat="server" />
<asp:HiddenField ID="ArchitectID" runat="server" />
<asp:HiddenField ID="hidchkChallenStatus" runat="server" />
<asp:HiddenField ID="hidchkPaymentStatus" runat="server" />
<asp:HiddenField ID="HidChallanChkList" runat="server" />
