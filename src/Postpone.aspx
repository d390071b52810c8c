<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Postpone.aspx.vb" Inherits="BPAMS.Common.Postpone" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head id="Head1" runat="server"><title>Postpone Site Visit</title>
<script type="text/javascript">
function clkSave() { __doPostBack('<%= Save.UniqueID %>', ''); }
function clkSendSMS() { __doPostBack('<%= SendSMS.UniqueID %>', ''); }
function clkClose() { window.close(); }
function setDate(o) { document.getElementById('<%= hidDate.ClientID %>').value = o.value; }
</script>
</head>
<body>
<form id="frmPostponesitevisit" runat="server">
<uc:header ID="Header1" runat="server" />
<ralnetec:ToolBar ID="seTB" runat="server">
<ralnetec:ButtonItem ID="btnSave" runat="server" Text="Save" OnClickCall="javascript:clkSave()" />
<ralnetec:ButtonItem ID="btnSendSMStoArchitect" runat="server" Text="Send SMS" OnClickCall="javascript:clkSendSMS()" />
<ralnetec:ButtonItem ID="btnClose" runat="server" Text="Close" OnClickCall="javascript:clkClose()" />
</ralnetec:ToolBar>
<asp:Label ID="lblError" runat="server" CssClass="error" />
<table width="100%">
<tr><td><asp:Label ID="lblSiteNoHead" runat="server" Text="File No." /></td><td><asp:Label ID="lblSiteNo" runat="server" /></td></tr>
<tr><td>Site Address</td><td><asp:Label ID="lblSiteAddress" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblArchitectText" runat="server" /></td><td><asp:Label ID="lblArchitectName" runat="server" /></td></tr>
<tr><td>Mobile No.</td><td><asp:Label ID="lblMobileNo" runat="server" /></td></tr>
<tr><td>Reason for Postponement</td><td><asp:DropDownList ID="cboReasonForPostponement" runat="server">
<asp:ListItem Value="Applicant not available" />
<asp:ListItem Value="Officer not available" />
<asp:ListItem Value="Site not accessible" />
</asp:DropDownList></td></tr>
<tr><td>New Date (dd/mm/yyyy)</td><td><asp:TextBox ID="txtDate" runat="server" onchange="setDate(this)" /></td></tr>
<tr><td>Remarks</td><td><asp:TextBox ID="txtRemarks" runat="server" TextMode="MultiLine" Rows="4" Columns="60" /></td></tr>
</table>
<asp:LinkButton ID="Save" runat="server" Text="Save" OnClick="Save_Click" style="display:none" />
<asp:LinkButton ID="SendSMS" runat="server" Text="Send SMS" OnClick="SendSMS_Click" style="display:none" />
<asp:HiddenField ID="hidDate" runat="server" />
<asp:HiddenField ID="hidProposalDate" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
