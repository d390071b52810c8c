<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="FlowStatus.ascx.vb" Inherits="BPAMS.Common.FlowStatus" %>
<ralnetec:CaptionBar ID="Captionbar1" runat="server" Text="Flow Status" />
<table>
<tr><td>Office</td><td><asp:Label ID="lblOfficeName" runat="server" /></td><td>Approved by</td><td><asp:Label ID="lblApprovedby" runat="server" /></td></tr>
<tr><td>Ref. No.</td><td><asp:Label ID="lblRefno" runat="server" /></td><td>Date</td><td><asp:Label ID="lblDate" runat="server" /></td></tr>
<tr><td>Estimate</td><td><asp:Label ID="lblEst" runat="server" /></td><td>Estimated cost approved</td><td><asp:Label ID="lblEstCostApp" runat="server" /></td></tr>
</table>
