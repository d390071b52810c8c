<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="OwnerInformation.ascx.vb" Inherits="BPAMS.Common.OwnerInformation" %>
<table>
<tr>
<td>
<asp:TextBox ID="txtOwnerName" runat="server" />
<asp:TextBox ID="txtOwnerPhoneNO" runat="server" />
<asp:TextBox ID="txtOwnerAddress" runat="server" />
<asp:TextBox ID="txtOwnerEmail" runat="server" />
</td>
</tr>
</table>
