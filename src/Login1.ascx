<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="Login1.ascx.vb" Inherits="BPAMS.Common.Login1" %>
<table>
<tr><td>Login Name</td><td><asp:TextBox ID="txtLogin" runat="server" /></td></tr>
<tr><td>Password</td><td><asp:TextBox ID="txtPasswd" runat="server" TextMode="Password" /></td></tr>
<tr><td></td><td><asp:ImageButton ID="ImageButton1" runat="server" ImageUrl="images/login.gif" AlternateText="Login" /></td></tr>
<tr><td colspan="2"><asp:Label ID="lblError" runat="server" ForeColor="Red" /></td></tr>
</table>
