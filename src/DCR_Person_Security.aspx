<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="DCR_Person_Security.aspx.vb" Inherits="BPAMS.Common.DCR_Person_Security" %>
<html>
<head id="Head1" runat="server"><title>DCR Operator Security</title>
<script type="text/javascript">
function ajaxRequest(sArg) { __doPostBack('<%= RadAjaxManager1.UniqueID %>', sArg); }
function clkRun() {
    if (document.getElementById('<%= hidiVal.ClientID %>').value == '2') { ajaxRequest('UpdateCode'); return; }
    ajaxRequest('<%= If(String.IsNullOrEmpty(Request.QueryString("iEvent")), "runOther", "runAutoDCRPreDCR") %>');
}
function clkSubmit() { ajaxRequest('SubmitInfo'); }
function clkRegister() { document.getElementById('<%= tblReg.ClientID %>').style.display = ''; document.getElementById('<%= tblRunUpdate.ClientID %>').style.display = 'none'; }
function handBack(sArg) { if (window.opener && window.opener.ajaxRequest) { window.opener.ajaxRequest(sArg); window.close(); } }
function runPreDCR() { handBack('Predcr'); }
function runAutoDCR() { handBack('AutoDCR'); }
function RunPrint() { handBack('PrintDrawing'); }
function runOther(iPersonId, iMachineId) { if (window.opener && window.opener.runOther) { window.opener.runOther(iPersonId, iMachineId); window.close(); } }
function RunChangeStatus(iPersonId, iMachineId) { if (window.opener && window.opener.RunChangeStatus) { window.opener.RunChangeStatus(iPersonId, iMachineId); window.close(); } }
</script>
</head>
<body>
<form id="form1" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<table id="tblRunUpdate" runat="server">
<tr><td colspan="2"><asp:Label ID="lblTitle" runat="server" Text="Enter your security code:" /></td></tr>
<tr><td>Mobile No.</td><td><asp:TextBox ID="txtMobileNo" runat="server" /></td></tr>
<tr><td>Security Code</td><td><asp:TextBox ID="txtSecurityCode" runat="server" TextMode="Password" /></td></tr>
<tr id="trNew" runat="server" visible="false"><td>New Code</td><td><asp:TextBox ID="txtNewCode" runat="server" TextMode="Password" /></td></tr>
<tr id="trConfirm" runat="server" visible="false"><td>Confirm Code</td><td><asp:TextBox ID="txtConfirmCode" runat="server" TextMode="Password" /></td></tr>
<tr><td colspan="2"><input type="button" id="btnRun" runat="server" value="Run" onclick="clkRun();" /></td></tr>
<tr id="trReg" runat="server"><td><a href="javascript:clkRegister();">Register</a></td><td id="trUpdatebtn" runat="server"><a href="DCR_Person_Security.aspx?iVal=2">Change security code</a></td></tr>
</table>
<table id="tblReg" runat="server" style="display:none">
<tr><td colspan="2"><ralnetec:CaptionBar ID="Captionbar1" runat="server" Text="Operator Registration" /></td></tr>
<tr id="trOrg3" runat="server"><td>Name</td><td><asp:TextBox ID="txtPersonName" runat="server" /></td></tr>
<tr id="trOrg1" runat="server"><td>Mobile No.</td><td><asp:TextBox ID="txtMobileNoPerson" runat="server" /></td></tr>
<tr><td>Office</td><td><asp:DropDownList ID="cboLocation" runat="server" /></td></tr>
<tr><td colspan="2"><ralnetec:CaptionBar ID="Captionbar2" runat="server" Text="Address" /></td></tr>
<tr><td>Address</td><td><asp:TextBox ID="txtAddress" runat="server" /></td></tr>
<tr><td>City</td><td><asp:TextBox ID="txtCity" runat="server" /></td></tr>
<tr><td>State</td><td><asp:TextBox ID="txtState" runat="server" /></td></tr>
<tr><td>Pin Code</td><td><asp:TextBox ID="txtZip" runat="server" /></td></tr>
<tr><td>E-Mail</td><td><asp:TextBox ID="txtEmail" runat="server" /></td></tr>
<tr><td colspan="2"><input type="button" id="btnSubmit" runat="server" value="Submit" onclick="clkSubmit();" /></td></tr>
</table>
<asp:HiddenField ID="hidiVal" runat="server" />
<asp:HiddenField ID="hidDocId" runat="server" />
<asp:HiddenField ID="hidPersonSecurity" runat="server" />
<script type="text/javascript" src="MachineIdentity.js"></script>
<script type="text/javascript">fillMachineIdentity('<%= hidPersonSecurity.ClientID %>');</script>
</form>
</body>
</html>
