<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="PlinthControl.ascx.vb" Inherits="BPAMS.Common.PlinthControl" %>
<table>
<tr>
<td>
<asp:Label ID="lblVPNo" runat="server" />
<asp:Label ID="lblCCNo" runat="server" />
<asp:Label ID="lblInwardDate" runat="server" />
<asp:Label ID="lblCCDate" runat="server" />
<asp:Label ID="lblPropertyAddress" runat="server" />
<asp:Label ID="lblArchName" runat="server" />
</td>
</tr>
<tr id="tbTMC1" runat="server">
</tr>
</table>
