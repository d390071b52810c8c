<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ViewNoteSheet.aspx.vb" Inherits="BPAMS.Common.ViewNoteSheet" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Note Sheet</title>
<script type="text/javascript">
function val(sId) { return document.getElementById(sId).value; }
function sEditorUrl() {
    return val('<%= hidPath.ClientID %>') + val('<%= hidProposalID.ClientID %>') + '&iID=' + val('<%= hidMsgID.ClientID %>');
}
function clkAdd() {
    window.open(sEditorUrl() + '&iCheck=' + val('<%= hidCheck.ClientID %>') + '&isMultiLang=' + val('<%= hidisMultiLang.ClientID %>'), 'NoteSheet');
}
function Edit(iNoteID, iCheck, isMultiLang) {
    window.open(sEditorUrl() + '&iAttachID=' + iNoteID + '&ival=1&iCheck=' + iCheck + '&isMultiLang=' + isMultiLang, 'NoteSheet');
}
function Attachment(iNoteID, iMessageID, iAuthorityID) {
    window.open('SaveAttachments.aspx?iMessageId=' + iMessageID + '&iCondID=' + iNoteID + '&iSubCategory=1&AuthorityId=' + iAuthorityID, 'NoteSheetAttachment');
}
function clkBack() { history.back(); }
</script>
</head>
<body id="pagebody" runat="server">
<form id="frmNotesheet" runat="server">
<uc:header ID="Header1" runat="server" />
<table width="100%">
<tr><td colspan="4"><asp:Label ID="lblProposalHead" runat="server" Text="Note Sheet" Font-Bold="True" /></td></tr>
<tr><td>Proposal No.</td><td><asp:Label ID="lblProposalNo" runat="server" /></td><td>Case Type</td><td><asp:Label ID="lblCaseType" runat="server" /></td></tr>
<tr id="tbPMC" runat="server"><td>Architect</td><td><asp:Label ID="lblArchitectName" runat="server" /></td><td>Owner</td><td><asp:Label ID="lblOwnerName" runat="server" /></td></tr>
<tr id="tbAMC1" runat="server" visible="false"><td colspan="4"></td></tr>
<tr id="tbTMC" runat="server" visible="false"><td><asp:Label ID="lbltxtSectorCode" runat="server" Text="Sector Code" /></td><td><asp:Label ID="lblSectorCode" runat="server" /></td>
<td><asp:Label ID="lbltxtSectorName" runat="server" Text="Sector Name" /></td><td><asp:Label ID="lblSectorName" runat="server" /></td></tr>
<tr id="tbTMC1" runat="server" visible="false"><td colspan="4"></td></tr>
<tr id="tr1" runat="server"><td colspan="4"></td></tr>
<tr id="trTB" runat="server"><td colspan="4">
<ralnetec:ToolBar ID="seTB" runat="server">
<ralnetec:ButtonItem ID="btnAdd" runat="server" Text="Add Note" OnClickCall="javascript:clkAdd()" />
<ralnetec:ButtonItem ID="btnBack" runat="server" Text="Back" OnClickCall="javascript:clkBack()" />
</ralnetec:ToolBar></td></tr>
<tr id="tr2" runat="server"><td colspan="4"></td></tr>
<tr><td colspan="4"><asp:Label ID="lblnote" runat="server" /></td></tr>
<tr><td colspan="4"><radA:RadPanelbar ID="RadPanelbar1" runat="server" Width="100%" /></td></tr>
</table>
<asp:HiddenField ID="hidPath" runat="server" />
<asp:HiddenField ID="hidProposalID" runat="server" />
<asp:HiddenField ID="hidMsgID" runat="server" />
<asp:HiddenField ID="hidCheck" runat="server" />
<asp:HiddenField ID="hidisMultiLang" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
