<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="CreateProposalPlinth.aspx.vb" Inherits="BPAMS.Common.CreateProposalPlinth" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<%@ Register TagPrefix="uc" TagName="DocumentChecklist" Src="DocumentChecklist.ascx" %>
<html>
<head runat="server"><title>Application</title>
<script type="text/javascript">
function SaveProposal() { __doPostBack('<%= save.UniqueID %>', ''); }
function GoBack() { history.back(); }
function ConfirmMsg(sMsg) { alert(sMsg); }
function DocAttach(id) {
    window.open('AttachOtherFiles.aspx?iProposalId=' + document.getElementById('<%= hidProposalId.ClientID %>').value + '&iDocumentId=' + id, 'DocAttach', 'width=700,height=400');
    return false;
}
function DocDownload(id) {
    var t = window.event ? window.event.target || window.event.srcElement : null;
    while (t && t.tagName != 'TABLE') t = t.parentNode;
    document.getElementById('<%= hidFindDocIsMorO.ClientID %>').value = t && t.id == '<%= DocumentChecklistMandatory.ClientID %>' ? 1 : 2;
    document.getElementById('<%= hidDocAttachRowID.ClientID %>').value = id;
    __doPostBack('<%= DocAttachedxyz.UniqueID %>', '');
    return false;
}
</script>
</head>
<body>
<form id="frmAddProposal" runat="server">
<uc:header ID="header1" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<radA:RadWindowManager ID="RadWindowManager1" runat="server" />
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
<ralnetec:ToolBar ID="seTB2" runat="server">
<ralnetec:ButtonItem ID="ButtonItem1" runat="server" Text="Save" OnClickCall="SaveProposal()" />
<ralnetec:ButtonItem ID="ButtonItem2" runat="server" Text="Back" OnClickCall="GoBack()" />
</ralnetec:ToolBar>
<ralnetec:ToolBar ID="SeTb1" runat="server">
<ralnetec:ButtonItem ID="btnSave" runat="server" Text="Save" OnClickCall="SaveProposal()" />
<ralnetec:ButtonItem ID="btnBack" runat="server" Text="Back" OnClickCall="GoBack()" />
</ralnetec:ToolBar>
<radA:RadTabStrip ID="RadTabStrip1" runat="server" MultiPageID="RadMultiPage1" SelectedIndex="1">
<Tabs>
<radA:Tab ID="Tab3" runat="server" Text="Attachments" PageViewID="PageView4" />
<radA:Tab ID="Tab4" runat="server" Text="Documents" PageViewID="PageView5" />
</Tabs>
</radA:RadTabStrip>
<radA:RadMultiPage ID="RadMultiPage1" runat="server" SelectedIndex="1">
<radA:PageView ID="PageViewMRTP" runat="server"></radA:PageView>
<radA:PageView ID="PageView4" runat="server">
<iframe id="ifrmAttachment" runat="server" width="100%" height="300" frameborder="0"></iframe>
</radA:PageView>
<radA:PageView ID="PageView5" runat="server">
<uc:DocumentChecklist ID="DocumentChecklistMandatory" runat="server" DocumentType="1" ListLabel="Mandatory Documents" />
<uc:DocumentChecklist ID="DocumentChecklistOptional" runat="server" DocumentType="2" ListLabel="Optional Documents" />
</radA:PageView>
</radA:RadMultiPage>
<asp:LinkButton ID="save" runat="server" OnClick="save_Click" />
<asp:LinkButton ID="DocAttachedxyz" runat="server" />
<asp:LinkButton ID="Attached" runat="server" OnClick="Attached_Click" />
<asp:LinkButton ID="DocAttached" runat="server" OnClick="DocAttached_Click" />
<asp:TextBox ID="txtDocumentCheckList" runat="server" style="display:none" />
<asp:TextBox ID="txtPaymentDetails" runat="server" style="display:none" />
<asp:TextBox ID="hidChallanID" runat="server" style="display:none" />
<asp:TextBox ID="hidFileName" runat="server" style="display:none" />
<asp:TextBox ID="hidArchitectValue" runat="server" style="display:none" />
<asp:TextBox ID="hidXmlFile" runat="server" style="display:none" />
<asp:HiddenField ID="hidDwgStatus" runat="server" />
<asp:TextBox ID="txtCaseType" runat="server" style="display:none" Text="1" />
<asp:TextBox ID="ArchitectID" runat="server" style="display:none" />
<asp:HiddenField ID="hidFileNo" runat="server" />
<asp:TextBox ID="hidTodaydate" runat="server" style="display:none" />
<asp:TextBox ID="hidPersonID" runat="server" style="display:none" />
<asp:HiddenField ID="hidProposalId" runat="server" />
<asp:HiddenField ID="hidDesgId" runat="server" />
<asp:TextBox ID="hidCleintPath" runat="server" style="display:none" />
<asp:TextBox ID="hidCleintProposalPath" runat="server" style="display:none" />
<asp:TextBox ID="hidAllName" runat="server" style="display:none" />
<asp:TextBox ID="hidAllPath" runat="server" style="display:none" />
<asp:HiddenField ID="hidAttachId" runat="server" />
<asp:TextBox ID="hidFindDocIsMorO" runat="server" style="display:none" />
<asp:TextBox ID="hidDocAttachRowID" runat="server" style="display:none" />
<asp:HiddenField ID="hidAutoDCRRunKey" runat="server" />
<asp:TextBox ID="hidFilePath" runat="server" style="display:none" />
<asp:TextBox ID="hidAttachedCnt" runat="server" style="display:none" />
<asp:TextBox ID="hidIsArchitectValid" runat="server" style="display:none" />
<asp:TextBox ID="hidDeptID" runat="server" style="display:none" />
<asp:TextBox ID="hidDocFileName" runat="server" style="display:none" />
<asp:TextBox ID="hidDocAttachFilePath" runat="server" style="display:none" />
<asp:HiddenField ID="hidiVal" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
