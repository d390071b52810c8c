<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="UC_Toolbar.ascx.vb" Inherits="BPAMS.Common.UC_Toolbar" %>
<script type="text/javascript">
function toolbarRequest(sArg) { <%= RadAjaxManager1.ClientID %>.AjaxRequest(sArg); }
function clkSend() { toolbarRequest('Send'); }
function clkGenerateNo() { toolbarRequest('GenerateNo'); }
function clkSrutinyDone() { toolbarRequest('SrutinyDone'); }
function clkResubmit() { toolbarRequest('Resubmit'); }
function clkCreateSrutnityFee() { toolbarRequest('CreateSrutnityFee'); }
function clkChkVerifyDocument() { toolbarRequest('ChkVerifyDocument'); }
function clkApproveCond() { toolbarRequest('ApproveCond'); }
function clkAttachMultipleFiles(iReferenceId) { document.getElementById('<%= hidReferenceId.ClientID %>').value = iReferenceId; toolbarRequest('AttachMultipleFiles'); }
function UpdateLabel(sFileNo) { var o = document.getElementById('lblFileNo'); if (o) o.innerHTML = sFileNo; document.getElementById('<%= hidFileNo.ClientID %>').value = sFileNo; }
function UpdateStatusLabel(sStatus) { var o = document.getElementById('lblStatus'); if (o) o.innerHTML = sStatus; }
function clkSendFromArc(sUrl) { window.location.href = sUrl; }
function redirect(sUrl) { window.location.href = sUrl; }
function ClkSendProposal() { if (typeof OpenSendProposal == 'function') OpenSendProposal(); }
function showAllToolBar() { var o = document.getElementById('<%= ClientID %>_buttons'); if (o) o.style.display = ''; }
</script>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<div id="<%= ClientID %>_buttons">
<asp:Repeater ID="Repeater1" runat="server"><ItemTemplate><input type="button" id="<%# GetID(Container.DataItem.Attributes) %>" value="<%# GetColValue(Container.DataItem.Attributes) %>" class="<%# GetClass(Container.DataItem.Attributes) %>" onclick="<%# GetClickEvent(Container.DataItem.Attributes) %>" /> </ItemTemplate></asp:Repeater>
</div>
<asp:HiddenField ID="hidFileNo" runat="server" />
<asp:HiddenField ID="hidAutoDCRRun" runat="server" />
<asp:HiddenField ID="hidPath" runat="server" />
<asp:HiddenField ID="hidCreatedOfficeId" runat="server" />
<asp:HiddenField ID="hidTempFileNo" runat="server" />
<asp:HiddenField ID="hidChallanStatusOnAck" runat="server" />
<asp:HiddenField ID="hidChkPayemt" runat="server" />
<asp:HiddenField ID="hidChallantype" runat="server" />
<asp:HiddenField ID="hidDiscretion" runat="server" />
<asp:HiddenField ID="hidReferenceId" runat="server" />
<asp:HiddenField ID="hidDocStatus" runat="server" />
<asp:HiddenField ID="hidSiteStatus" runat="server" />
<asp:HiddenField ID="hidDwgStatus" runat="server" />
<asp:HiddenField ID="hidState" runat="server" />
<asp:HiddenField ID="hidival" runat="server" />
<asp:HiddenField ID="hidScrutinyFees" runat="server" />
<asp:HiddenField ID="hidApplicationType" runat="server" />
<asp:HiddenField ID="hidClientSpecific" runat="server" />
<asp:HiddenField ID="hidDiscretionPath" runat="server" />
<asp:HiddenField ID="ArchitectID" runat="server" />
<asp:HiddenField ID="hidchkChallenStatus" runat="server" />
<asp:HiddenField ID="hidchkPaymentStatus" runat="server" />
<asp:HiddenField ID="HidChallanChkList" runat="server" />
