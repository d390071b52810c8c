<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="header.ascx.vb" Inherits="BPAMS.Common.header" %>
<table width="100%" cellpadding="0" cellspacing="0">
<tr><td><img id="imgTopLeft" runat="server" alt="" /></td><td width="100%"><img id="imgLine1" runat="server" alt="" /><img id="imgLine2" runat="server" alt="" /><img id="imgLine3" runat="server" alt="" /><img id="imgLine4" runat="server" alt="" /><img id="imgLine" runat="server" alt="" visible="false" /><img id="img1X1" runat="server" alt="" visible="false" /></td><td><img id="imgTopRight" runat="server" alt="" /></td></tr>
</table>
