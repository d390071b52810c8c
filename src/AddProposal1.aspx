<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AddProposal1.aspx.vb" Inherits="BPAMS.Common.Addproposal1" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<%@ Register TagPrefix="uc" TagName="DocumentChecklist" Src="DocumentChecklist.ascx" %>
<%@ Register TagPrefix="uc" TagName="UC_Tg_BldgDet" Src="UC_Tg_BldgDet.ascx" %>
<html>
<head runat="server"><title>Proposal</title>
<script type="text/javascript">
function SaveProposal() { __doPostBack('<%= save.UniqueID %>', ''); }
function GoBack() { if (document.getElementById('<%= hidCleintPath.ClientID %>').value != '') location.href = document.getElementById('<%= hidCleintPath.ClientID %>').value; else history.back(); }
function ChangeCaseType(sel) {
    document.getElementById('<%= txtCaseType.ClientID %>').value = sel.value;
    window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('ChangeDocument');
}
function DocAttach(id) {
    window.open('AttachOtherFiles.aspx?iProposalId=' + document.getElementById('<%= hidProposalId.ClientID %>').value + '&iDocumentId=' + id, 'DocAttach', 'width=700,height=400');
    return false;
}
function DocDownload(id) {
    var lists = { '<%= DocumentChecklistMandatory.ClientID %>': 1, '<%= DocumentChecklistOptional.ClientID %>': 2, '<%= DocumentChecklistNoc.ClientID %>': 4, '<%= DocumentChecklistAffi.ClientID %>': 5 };
    var t = window.event ? window.event.target || window.event.srcElement : null;
    while (t && t.tagName != 'TABLE') t = t.parentNode;
    document.getElementById('<%= hidFindDocIsMorO.ClientID %>').value = t && lists[t.id] ? lists[t.id] : 2;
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
<table width="100%">
<tr id="trseTB21" runat="server"><td>
<ralnetec:ToolBar ID="seTB2" runat="server">
<ralnetec:ButtonItem ID="ButtonItem1" runat="server" Text="Save" OnClickCall="SaveProposal()" />
<ralnetec:ButtonItem ID="ButtonItem2" runat="server" Text="Back" OnClickCall="GoBack()" />
</ralnetec:ToolBar></td></tr>
<tr id="trseTB22" runat="server"><td></td></tr>
<tr><td>
<ralnetec:ToolBar ID="SeTb1" runat="server">
<ralnetec:ButtonItem ID="btnSave" runat="server" Text="Save" OnClickCall="SaveProposal()" />
<ralnetec:ButtonItem ID="btnBack" runat="server" Text="Back" OnClickCall="GoBack()" />
</ralnetec:ToolBar></td></tr>
</table>
<radA:RadTabStrip ID="RadTabStrip1" runat="server" MultiPageID="RadMultiPage1">
<Tabs>
<radA:Tab ID="Tab3" runat="server" Text="Proposal" PageViewID="PageViewMRTP" />
<radA:Tab ID="Tab2" runat="server" Text="Drawings" PageViewID="PageView4" />
<radA:Tab ID="Tab4" runat="server" Text="Documents" PageViewID="PageView5" />
<radA:Tab ID="Tab5" runat="server" Text="Building Details" PageViewID="PageViewBuilding" />
<radA:Tab ID="Tab6" runat="server" Text="Plot Details" PageViewID="PageViewDeneral" />
<radA:Tab ID="Tab1" runat="server" Text="Land Details" PageViewID="PageViewAreaDetails" />
<radA:Tab ID="Tab8" runat="server" Text="Site Visit" PageViewID="PageViewSite" />
<radA:Tab ID="Tab7" runat="server" Text="NOC" PageViewID="PageViewNoc" />
</Tabs>
</radA:RadTabStrip>
<radA:RadMultiPage ID="RadMultiPage1" runat="server">
<radA:PageView ID="PageViewMRTP" runat="server">
Case Type <select id="cboCaseType" onchange="ChangeCaseType(this)"><option value="1">New</option><option value="2">Revised</option></select>
</radA:PageView>
<radA:PageView ID="PageView4" runat="server">
<iframe id="ifrmAttachment" runat="server" width="100%" height="300" frameborder="0"></iframe>
<iframe id="ifrmAttachmentAdditional" runat="server" width="100%" height="300" frameborder="0"></iframe>
</radA:PageView>
<radA:PageView ID="PageView5" runat="server">
<iframe id="ifrmDocuments" runat="server" width="100%" height="400" frameborder="0"></iframe>
<asp:Panel ID="pnlDocControl" runat="server">
<a id="btnGetFolder" runat="server" visible="false" href="#">Get Folder</a>
<asp:Label ID="lblDocumentLabel" runat="server" Visible="false" />
<uc:DocumentChecklist ID="DocumentChecklistMandatory" runat="server" DocumentType="1" ListLabel="Mandatory Documents" />
<uc:DocumentChecklist ID="DocumentChecklistOptional" runat="server" DocumentType="2" ListLabel="Optional Documents" />
<uc:DocumentChecklist ID="DocumentChecklistNoc" runat="server" DocumentType="4" ListLabel="NOC Documents" />
<uc:DocumentChecklist ID="DocumentChecklistAffi" runat="server" DocumentType="5" ListLabel="Affidavits" />
</asp:Panel>
</radA:PageView>
<radA:PageView ID="PageViewBuilding" runat="server">
<iframe id="IframeBuilding" runat="server" width="100%" height="400" frameborder="0"></iframe>
<uc:UC_Tg_BldgDet ID="buildingDet" runat="server" />
</radA:PageView>
<radA:PageView ID="PageViewDeneral" runat="server">
<iframe id="IframePlot" runat="server" width="100%" height="400" frameborder="0"></iframe>
</radA:PageView>
<radA:PageView ID="PageViewAreaDetails" runat="server">
<iframe id="IframeExtract" runat="server" width="100%" height="400" frameborder="0"></iframe>
</radA:PageView>
<radA:PageView ID="PageViewSite" runat="server">
<iframe id="IframeSite" runat="server" width="100%" height="400" frameborder="0"></iframe>
</radA:PageView>
<radA:PageView ID="PageViewNoc" runat="server">
<iframe id="IframeNoc" runat="server" width="100%" height="400" frameborder="0"></iframe>
</radA:PageView>
</radA:RadMultiPage>
<asp:LinkButton ID="save" runat="server" OnClick="save_Click" />
<asp:LinkButton ID="DocAttachedxyz" runat="server" />
<asp:LinkButton ID="Attached" runat="server" OnClick="Attached_Click" />
<asp:LinkButton ID="DocAttached" runat="server" OnClick="DocAttached_Click" />
<asp:HiddenField ID="hidDisableTabsOnCreate" runat="server" />
<asp:HiddenField ID="txtDocumentCheckList" runat="server" />
<asp:HiddenField ID="txtPaymentDetails" runat="server" />
<asp:HiddenField ID="hidXmlFile" runat="server" />
<asp:HiddenField ID="hidArchitectValue" runat="server" />
<asp:HiddenField ID="hidFileName" runat="server" />
<asp:HiddenField ID="hidChallanID" runat="server" />
<asp:HiddenField ID="hidPersonID" runat="server" />
<asp:HiddenField ID="hidTodaydate" runat="server" />
<asp:HiddenField ID="ArchitectID" runat="server" />
<asp:HiddenField ID="txtCaseType" runat="server" Value="1" />
<asp:HiddenField ID="hidProposalId" runat="server" />
<asp:HiddenField ID="hidDesgId" runat="server" />
<asp:HiddenField ID="hidFileNo" runat="server" />
<asp:HiddenField ID="hidDwgStatus" runat="server" />
<asp:HiddenField ID="hidAttachmentNumber" runat="server" />
<asp:HiddenField ID="hidCleintPath" runat="server" />
<asp:HiddenField ID="hidCleintProposalPath" runat="server" />
<asp:HiddenField ID="hidAllName" runat="server" />
<asp:HiddenField ID="hidAllPath" runat="server" />
<asp:HiddenField ID="hidAttachId" runat="server" />
<asp:HiddenField ID="hidAutoDCRRunKey" runat="server" />
<asp:HiddenField ID="hidiVal" runat="server" />
<asp:HiddenField ID="hidFindDocIsMorO" runat="server" />
<asp:HiddenField ID="hidDocAttachRowID" runat="server" />
<asp:HiddenField ID="hidFilePath" runat="server" />
<asp:HiddenField ID="hidAttachedCnt" runat="server" />
<asp:HiddenField ID="hidIsArchitectValid" runat="server" />
<asp:HiddenField ID="hidDeptID" runat="server" />
<asp:HiddenField ID="hidDocFileName" runat="server" />
<asp:HiddenField ID="hidDocAttachFilePath" runat="server" />
<asp:HiddenField ID="DocumentAttachRequired" runat="server" />
<asp:HiddenField ID="hidAtLeatOneManDocAttach" runat="server" />
<asp:HiddenField ID="hidToolBar" runat="server" />
<asp:HiddenField ID="hidShowProposalReceipt" runat="server" />
<asp:HiddenField ID="hidProposalReceiptPath" runat="server" />
<asp:HiddenField ID="hidCheckFlag" runat="server" />
<asp:HiddenField ID="hidALLARELOrgCheck" runat="server" />
<asp:HiddenField ID="hidEditFlag" runat="server" />
<asp:HiddenField ID="hidSAllName" runat="server" />
<asp:HiddenField ID="hidAllSPath" runat="server" />
<asp:HiddenField ID="hidSAttachId" runat="server" />
<asp:HiddenField ID="hidStructuralDwgShowHide" runat="server" />
<asp:HiddenField ID="hidSellingPurpose" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
