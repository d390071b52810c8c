<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="MachineRegistration.aspx.vb" Inherits="BPAMS.Common.MachineRegistration" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Machine Registration</title>
<script type="text/javascript">
function ajaxRequest(sArg) { __doPostBack('<%= RadAjaxManager1.UniqueID %>', sArg); }
function clkSave() { ajaxRequest('CreateText'); }
function clkActive(iId) { document.getElementById('<%= hidId.ClientID %>').value = iId; ajaxRequest('clkActive'); }
function clkDeactivate(iId) { document.getElementById('<%= hidId.ClientID %>').value = iId; ajaxRequest('clkDeactivate'); }
</script>
</head>
<body>
<form id="form1" runat="server">
<uc:header ID="Header1" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:Panel ID="pnlInfo" runat="server">
<ralnetec:CaptionBar ID="Captionbar1" runat="server" Text="Register Machine" />
<table>
<tr><td>Machine Name</td><td><asp:TextBox ID="txtMachineName" runat="server" /></td></tr>
<tr><td>Mobile No.</td><td><asp:TextBox ID="txtMobileNo" runat="server" /></td></tr>
<tr><td>Person Name</td><td><asp:TextBox ID="txtPersonName" runat="server" /></td></tr>
<tr><td colspan="2"><input type="button" id="btnSave" runat="server" value="Register" onclick="clkSave();" /></td></tr>
</table>
</asp:Panel>
<table>
<tr id="trAdmin" runat="server"><td>Activate or deactivate the registered machines.</td></tr>
</table>
<ralnetec:CaptionBar ID="Captionbar2" runat="server" Text="Registered Machines" />
<FarPoint:FpSpread ID="fpMachine" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="5" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='5'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Machine Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Person Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Mobile No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Action&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<asp:HiddenField ID="hidPersonSecurity" runat="server" />
<script type="text/javascript" src="MachineIdentity.js"></script>
<script type="text/javascript">fillMachineIdentity('<%= hidPersonSecurity.ClientID %>');</script>
<asp:HiddenField ID="hidId" runat="server" />
<asp:HiddenField ID="hidMachineName" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
