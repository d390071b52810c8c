<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="footer.ascx.vb" Inherits="BPAMS.Common.footer" %>
<table width="100%" cellpadding="0" cellspacing="0">
<tr><td><img id="imgBtmCorLeft" runat="server" alt="" /></td><td width="100%"><img id="imgLine1" runat="server" alt="" /><img id="imgLine2" runat="server" alt="" /><img id="imgLine3" runat="server" alt="" /></td><td><img id="imgBtmCorRht" runat="server" alt="" /></td></tr>
<tr><td colspan="3" align="center"><asp:Label ID="lblFooterMessage" runat="server" /></td></tr>
</table>
