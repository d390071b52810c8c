<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="UC_Applicant.ascx.vb" Inherits="BPAMS.Common.UC_Applicant" %>
<script type="text/javascript">
function clkShownBuildingPurposeHide(sValue, oRow) { oRow.className = sValue == 'YES' ? 'smallfont' : 'hide'; }
function cboArchitectNameChanged() { }
</script>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<table width="100%">
<tr id="trApplicantHt" runat="server"><td colspan="4"><b>Applicant</b></td></tr>
<tr id="trApplicantTbl" runat="server"><td colspan="4"><table width="100%">
<tr><td><asp:Label ID="lblApplicantType" runat="server" Text="Applicant Type" /></td><td><asp:DropDownList ID="cboArchitectType" runat="server" AutoPostBack="True" /></td>
<td><asp:Label ID="lblApplicantName" runat="server" Text="Applicant Name" /></td><td><radA:RadComboBox ID="cboArchitectName" runat="server" AutoPostBack="True" /></td></tr>
<tr><td>Address</td><td><asp:TextBox ID="txtArchitectAddr" runat="server" /></td>
<td><asp:Label ID="lblApplicantEmail" runat="server" Text="Email" /></td><td><asp:TextBox ID="txtArchitectEmailID" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblApplicantMobile" runat="server" Text="Mobile" /></td><td><asp:TextBox ID="txtArchitectMobile" runat="server" /></td></tr>
</table></td></tr>
<tr><td colspan="4"><b>Owner</b></td></tr>
<tr><td><asp:Label ID="lblOwnerName" runat="server" Text="Owner Name" /></td><td><asp:TextBox ID="txtOwnerName" runat="server" /></td>
<td><asp:Label ID="lblOwnerMobile" runat="server" Text="Contact No." /></td><td><asp:TextBox ID="txtOwnerPhoneNO" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblOwnerAddress" runat="server" Text="Owner Address" /></td><td><asp:TextBox ID="txtOwnerAddress" runat="server" TextMode="MultiLine" /></td>
<td><asp:Label ID="lblPermentAddress" runat="server" Text="Correspondence Address" /></td><td><asp:TextBox ID="txtCorrespondanceAddress" runat="server" TextMode="MultiLine" /></td></tr>
<tr id="trPin" runat="server"><td><asp:Label ID="lblPin" runat="server" Text="Pincode" /></td><td><asp:TextBox ID="txtOwnerPin" runat="server" AutoPostBack="True" /></td></tr>
<tr><td><asp:Label ID="lblOwnerEmail" runat="server" Text="Email" /></td><td><asp:TextBox ID="txtOwnerEmail" runat="server" /></td>
<td><asp:Label ID="lblPermentAddress0" runat="server" Text="Status" /></td><td><asp:DropDownList ID="ddlStatusOption" runat="server" AutoPostBack="True">
<asp:ListItem Value="">---Select--</asp:ListItem><asp:ListItem>S/O</asp:ListItem><asp:ListItem>W/O</asp:ListItem><asp:ListItem>D/O</asp:ListItem><asp:ListItem>Others</asp:ListItem>
</asp:DropDownList></td></tr>
<tr><td><asp:Label ID="lblDependentName" runat="server" Text="Name" /><asp:Label ID="lblColOthStatus" runat="server" Text=" *" /></td><td><asp:TextBox ID="txtDependentName" runat="server" /></td></tr>
<tr><td id="trDeveloperHt" runat="server" colspan="4"><b>Developer</b></td></tr>
<tr id="trDeveloperTbl" runat="server"><td colspan="4"><table width="100%">
<tr><td><asp:Label ID="lblBSPurpose" runat="server" Text="Building for" /></td>
<td><input type="radio" id="rdoYesCommercialroad" runat="server" name="BSPurpose" /><asp:Label ID="lblSelling" runat="server" Text="Selling" />
<input type="radio" id="rdoNoCommercialroad" runat="server" name="BSPurpose" /><asp:Label ID="lblSelfUse" runat="server" Text="Self Use" /></td></tr>
<tr id="trDeveloper" runat="server"><td><asp:Label ID="lblDeveloperName" runat="server" Text="Developer Name" /></td>
<td><radA:RadComboBox ID="radDeveloper" runat="server" AutoPostBack="True" /><asp:TextBox ID="txtDeveloperName" runat="server" /></td>
<td><asp:Label ID="lblLicenseNo" runat="server" Text="Licence No." /></td><td><asp:TextBox ID="txtLicenseNo" runat="server" /></td></tr>
</table></td></tr>
<tr id="trConsultant" runat="server"><td>Consultant</td><td><asp:DropDownList ID="cboConsultant" runat="server" AutoPostBack="True" /></td>
<td><asp:Label ID="lblConsultantName" runat="server" Text="Consultant Name" /></td><td><radA:RadComboBox ID="cboConsultantName" runat="server" AutoPostBack="True" /><asp:TextBox ID="txtConsultantName" runat="server" />
<asp:TextBox ID="txtConsultantEmail" runat="server" /><asp:TextBox ID="txtConsultantMobile" runat="server" /></td></tr>
<tr id="trQualification" runat="server"><td>Qualification</td><td><asp:TextBox ID="txtQualification" runat="server" /></td></tr>
</table>
