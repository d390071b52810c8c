<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ChangeStatusbyAuthority.aspx.vb" Inherits="BPAMS.Common.ChangeStatusbyAuthority" %>
<!DOCTYPE html>
<html>
<head><title>Change status</title></head>
<body>
<form id="frmChangeStatusAuthority" runat="server">
<ralnetec:CaptionBar ID="CaptionBar1" runat="server" Text="Change Status by Authority" />
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
<table>
<tr id="trDocument" style="<%= If(Request.QueryString("iDocCheck") = "0", "display:none", "") %>"><td>Document Status</td><td>
<asp:DropDownList ID="cboDocument" runat="server">
<asp:ListItem Value="-1">--Select--</asp:ListItem>
<asp:ListItem Value="2">Which has mistake</asp:ListItem>
<asp:ListItem Value="3">Accepted</asp:ListItem>
</asp:DropDownList></td></tr>
<tr id="trTechnical" style="<%= If(Request.QueryString("iTechCheck") = "0", "display:none", "") %>"><td>Technical Status</td><td>
<asp:DropDownList ID="cboTechnical" runat="server">
<asp:ListItem Value="-1">--Select--</asp:ListItem>
<asp:ListItem Value="1">Verified</asp:ListItem>
<asp:ListItem Value="2">Verified with errors</asp:ListItem>
</asp:DropDownList></td></tr>
<tr id="trSite" style="<%= If(Request.QueryString("iSiteCheck") = "0", "display:none", "") %>"><td>Site Status</td><td>
<asp:DropDownList ID="cboSite" runat="server">
<asp:ListItem Value="-1">--Select--</asp:ListItem>
<asp:ListItem Value="1">Site appointment fixed</asp:ListItem>
<asp:ListItem Value="2">Site visit done</asp:ListItem>
</asp:DropDownList></td></tr>
<tr><td>Remarks</td><td><asp:TextBox ID="txtRemarks" runat="server" TextMode="MultiLine" Rows="3" Columns="50" /></td></tr>
<tr><td></td><td><asp:LinkButton ID="lnkSubmit" runat="server" Text="Submit" /></td></tr>
</table>
<asp:HiddenField ID="hidDocStatus" runat="server" />
<asp:HiddenField ID="hidTechStatus" runat="server" />
<asp:HiddenField ID="hidSiteStatus" runat="server" />
</form>
</body>
</html>
