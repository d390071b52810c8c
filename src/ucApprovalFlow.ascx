<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ucApprovalFlow.ascx.vb" Inherits="BPAMS.Common.ucApprovalFlow" %>
<div><asp:Label ID="lblTag" runat="server" Font-Bold="True" /> <asp:Label ID="lblDocType" runat="server" /></div>
<asp:DataGrid ID="dtgWF" runat="server" AutoGenerateColumns="False" ShowHeader="False" GridLines="None">
<Columns><asp:BoundColumn DataField="DF" /></Columns>
</asp:DataGrid>
