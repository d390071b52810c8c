<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="CopyrightYear.ascx.vb" Inherits="BPAMS.Common.CopyrightYear" %>
&copy; <asp:Label ID="lblYear" runat="server" />
