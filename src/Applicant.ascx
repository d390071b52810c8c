<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="Applicant.ascx.vb" Inherits="BPAMS.Common.Applicant" %>
<script type="text/javascript">
function clkShownBuildingPurposeHide(sValue, oRow) { oRow.className = sValue == 'YES' ? 'smallfont' : 'hide'; }
function cboArchitectNameChanged() { }
</script>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<table>
<tr id="trApplicantTbl" runat="server">
<td>
<asp:Label ID="lblError" runat="server" />
<asp:Label ID="lblApplicantType" runat="server" />
<asp:DropDownList ID="cboArchitectType" runat="server" AutoPostBack="True" />
<asp:Label ID="lblApplicantName" runat="server" />
<radA:RadComboBox ID="cboArchitectName" runat="server" AutoPostBack="True" />
<asp:Label ID="lblApplicantEmail" runat="server" />
<asp:TextBox ID="txtArchitectEmailID" runat="server" />
<asp:Label ID="lblApplicantMobile" runat="server" />
<asp:TextBox ID="txtArchitectMobile" runat="server" />
</td>
</tr>
<tr id="trApplicantHt" runat="server">
<td>
<asp:Label ID="lblOwnerInfo" runat="server" />
<asp:Label ID="lblOwnerName" runat="server" />
<asp:TextBox ID="txtOwnerName" runat="server" />
<asp:Label ID="lblOwnerMobile" runat="server" />
<asp:TextBox ID="txtOwnerPhoneNO" runat="server" />
<asp:Label ID="lblOwnerAddress" runat="server" />
<asp:TextBox ID="txtOwnerAddress" runat="server" />
<asp:Label ID="lblOwnerEmail" runat="server" />
<asp:TextBox ID="txtOwnerEmail" runat="server" />
</td>
</tr>
<tr id="trPin" runat="server">
<td>
<asp:Label ID="lblPin" runat="server" />
<asp:TextBox ID="txtOwnerPin" runat="server" />
</td>
<td id="tdDependent" runat="server">
<asp:Label ID="lblDepNameMand" runat="server" />
<asp:Label ID="lblDependentName" runat="server" />
</td>
<td id="tdDependentColon" runat="server">
<asp:TextBox ID="txtDependentName" runat="server" />
</td>
<td id="trDeveloperHt" runat="server">
</td>
</tr>
<tr id="trDeveloperTbl" runat="server">
<td>
<asp:Label ID="lblBSPurpose" runat="server" />
<input type="radio" id="rdoYesCommercialroad" runat="server" name="BSPurpose" />
<asp:Label ID="lblSelling" runat="server" />
<input type="radio" id="rdoNoCommercialroad" runat="server" name="BSPurpose" />
<asp:Label ID="lblSelfUse" runat="server" />
</td>
</tr>
<tr id="trDeveloper" runat="server">
<td>
<asp:Label ID="lblDeveloperName" runat="server" />
<radA:RadComboBox ID="radDeveloper" runat="server" AutoPostBack="True" />
<asp:TextBox ID="txtDeveloperName" runat="server" />
<asp:Label ID="lblLicenseNo" runat="server" />
<asp:TextBox ID="txtLicenseNo" runat="server" />
</td>
</tr>
<tr id="trConsultant" runat="server">
<td>
<asp:DropDownList ID="cboConsultant" runat="server" AutoPostBack="True" />
<asp:Label ID="lblConsultantName" runat="server" />
<radA:RadComboBox ID="cboConsultantName" runat="server" AutoPostBack="True" />
<asp:TextBox ID="txtConsultantName" runat="server" />
<asp:TextBox ID="txtConsultantEmail" runat="server" />
<asp:TextBox ID="txtConsultantMobile" runat="server" />
</td>
</tr>
<tr id="trQualification" runat="server">
<td>
<asp:TextBox ID="txtQualification" runat="server" />
</td>
</tr>
</table>
