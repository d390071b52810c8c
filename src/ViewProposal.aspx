<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ViewProposal.aspx.vb" Inherits="BPAMS.Common.ViewProposal" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<%@ Register TagPrefix="uc" TagName="DocumentChecklist" Src="DocumentChecklist.ascx" %>
<%@ Register TagPrefix="uc" TagName="UC_PaymentList" Src="UC_PaymentList.ascx" %>
<%@ Register TagPrefix="uc" TagName="UC_Tg_BldgDet" Src="UC_Tg_BldgDet.ascx" %>
<html>
<head runat="server"><title>View Proposal</title>
<script type="text/javascript">
function postTo(sTarget) { __doPostBack(sTarget, ''); return false; }
function Download(iRow) { document.getElementById('hidFileNo').value = iRow; return postTo('<%= Attached.UniqueID %>'); }
function DocDownload(iAttachId, el) {
    var oLists = { DocumentChecklistMandatory: 1, DocumentChecklistOptional: 2, DocumentChecklistAll: 3, DocumentChecklistNOC: 4, DocumentChecklistAffi: 5 };
    el = el || (window.event && window.event.srcElement);
    while (el && !oLists[el.id]) el = el.parentNode;
    document.getElementById('hidDocAttachRowID').value = iAttachId;
    document.getElementById('hidFindDocIsMorO').value = el ? oLists[el.id] : 3;
    return postTo('<%= DocAttachedxyz.UniqueID %>');
}
function DocAttach(iDocumentId) { window.open('AttachOtherFiles.aspx?iProposalID=' + document.getElementById('hidProposalID').value + '&iMsgId=' + document.getElementById('hidMsgID').value + '&iDocumentID=' + iDocumentId); return false; }
function ConfirmFile() { document.getElementById('hidDate').value = document.getElementById('txtProposalRecDate').value; return postTo('<%= btnConfirm.UniqueID %>'); }
function SaveDocuments() { return postTo('<%= Save.UniqueID %>'); }
function SaveDrawings() { return postTo('<%= btnSaveDwg.UniqueID %>'); }
function Reports(sFolder) { window.open('UploadedFiles/Proposal/' + document.getElementById('hidPath').value + '/Report/' + sFolder); }
function ShowDetails(iChallanId, iProposalId) { var s = document.getElementById('hidDemandNotePath').value; window.open(s ? s + '?iChallanID=' + iChallanId + '&iProposalID=' + iProposalId : 'Challan.aspx?iChallanID=' + iChallanId + '&iID=' + iProposalId); }
function ShowDetailsUsingFrx(iChallanId, iProposalId, iType) { window.open(document.getElementById('hidDemandNoteFrxPath').value + '?iChallanID=' + iChallanId + '&iProposalID=' + iProposalId + '&iChallanType=' + iType); }
function ShowReceiptDetails(iChallanId, iProposalId) { var s = document.getElementById('hidRecieptPath').value; window.open(s ? s + '?iChallanID=' + iChallanId + '&iProposalID=' + iProposalId : 'PaymentRecipt.aspx?ChallanID=' + iChallanId + '&iID=' + iProposalId); }
function SiteInspection() { window.open(document.getElementById('hidSiteReportPath').value); }
function AddDocument() { window.open(document.getElementById('hidAddDocPath').value); }
function clkBack() { history.back(); }
function clkClose() { window.close(); }
function PlotDetailsRefesh() { window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('PlotDetailsRefesh'); }
</script>
</head>
<body>
<form id="frmView" runat="server">
<uc:header ID="header1" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<radA:RadWindowManager ID="RadWindowManager1" runat="server"><Windows><radA:RadWindow ID="AddPopupRadWindow" runat="server" VisibleOnPageLoad="False" /></Windows></radA:RadWindowManager>
<table width="100%">
<tr><td id="tdblack" runat="server">
  <ralnetec:ToolBar ID="seTbGeneral" runat="server">
    <ralnetec:ButtonItem ID="btnReports" runat="server" Text="Reports" Icons="Reports.gif" OnClickCall="javascript:Reports('')" />
    <ralnetec:ButtonItem ID="btnSiteInspection" runat="server" Text="Site Inspection" Icons="SiteVisit.gif" OnClickCall="javascript:SiteInspection()" Visible="false" />
    <ralnetec:ButtonItem ID="btnBack" runat="server" Text="Close" Icons="Close.gif" OnClickCall="javascript:clkClose()" />
    <ralnetec:ButtonItem ID="seBtnAddDoc" runat="server" Text="Add Document" Icons="Add.gif" OnClickCall="javascript:AddDocument()" Visible="false" />
  </ralnetec:ToolBar>
</td></tr>
<tr><td id="tdblack1" runat="server"><iframe id="IfrmToolBarClient" runat="server" width="100%" height="30" frameborder="0"></iframe></td></tr>
<tr><td><asp:Label ID="lblerror" runat="server" ForeColor="Red" /> <asp:Label ID="lblMsg" runat="server" Visible="false" /></td></tr>
<tr><td><iframe id="IfBasic" runat="server" width="100%" height="60" frameborder="0"></iframe></td></tr>
<tr id="RdStrip1" runat="server"><td>
  <radA:RadTabStrip ID="RadTabStrip1" runat="server" MultiPageID="RadMultiPage1"><Tabs>
    <radA:Tab ID="Tab3" runat="server" Text="Proposal Details" PageViewID="PageViewMRTP" />
    <radA:Tab ID="Tab2" runat="server" Text="Drawings" PageViewID="PageViewDrawings" />
    <radA:Tab ID="Tab4" runat="server" Text="Documents" PageViewID="PageViewDocuments" />
    <radA:Tab ID="Tab7" runat="server" Text="Plot Details" PageViewID="PageViewDeneral" />
    <radA:Tab ID="Tab8" runat="server" Text="Extract" PageViewID="PageViewAreaDetails" />
    <radA:Tab ID="Tab9" runat="server" Text="Building Details" PageViewID="PageViewBuilding" />
    <radA:Tab ID="Tab10" runat="server" Text="NOC" PageViewID="PageViewNoc" />
    <radA:Tab ID="TabProposalFlow" runat="server" Text="Proposal Flow" PageViewID="PageViewFlow" />
    <radA:Tab ID="Tab5" runat="server" Text="Payment Details" PageViewID="PageViewPayment" />
  </Tabs></radA:RadTabStrip>
</td></tr>
</table>
<radA:RadMultiPage ID="RadMultiPage1" runat="server">
  <radA:PageView ID="PageViewMRTP" runat="server">
    <iframe id="IframeProposalInformation" runat="server" width="100%" height="500" frameborder="0"></iframe>
  </radA:PageView>
  <radA:PageView ID="PageViewDrawings" runat="server">
    <img id="btnSaveAttachDwg" runat="server" src="images/icons/save.gif" alt="Save" onclick="SaveDrawings()" />
    <input type="button" id="btnSaveAttachDWGFile" runat="server" value="Save Drawings" onclick="SaveDrawings()" />
    <table><tr id="trFilenetAttachments" runat="server"><td>
      <input type="button" id="Button1" runat="server" value="Get Folder" />
      <input type="button" id="btnShowFilnetDrawings" runat="server" value="Show Drawings" visible="false" />
    </td></tr></table>
    <table id="trAttachFram" runat="server" width="100%"><tr><td>
      <iframe id="ifrmAttachment" runat="server" width="100%" height="300" frameborder="0"></iframe>
      <iframe id="ifrmAttachmentAdditional" runat="server" width="100%" height="300" frameborder="0"></iframe>
    </td></tr></table>
    <table id="tabAutoDcrFile" runat="server" width="100%"><tr><td>
      <FarPoint:FpSpread ID="fpAttachment" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="10" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='10'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;File Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Added By&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;Date&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='8'&gt;&lt;Data type='System.String'&gt;File Path&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='9'&gt;&lt;Data type='System.String'&gt;Reports&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
    </td></tr></table>
  </radA:PageView>
  <radA:PageView ID="PageViewDocuments" runat="server">
    <iframe id="ifrmDocuments" runat="server" width="100%" height="500" frameborder="0"></iframe>
    <asp:Panel ID="pnlDocControl" runat="server">
      <table id="Table4" runat="server" width="100%">
        <tr id="Tr1" runat="server">
          <td id="trFileRecChkBox" runat="server"><asp:Label ID="lblHeadText" runat="server" Text="Documents received" /></td>
          <td id="trFileRecChkBox1" runat="server"><asp:Label ID="lblCommatext" runat="server" Text=":" /></td>
          <td id="tdrblFileReceived" runat="server">
            <asp:RadioButtonList ID="rblFileReceived" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1">Yes</asp:ListItem><asp:ListItem Value="0" Selected="True">No</asp:ListItem></asp:RadioButtonList>
            <asp:Label ID="lblDate" runat="server" />
          </td>
          <td id="tdReceivedOn" runat="server">Received on</td>
          <td id="tdReceivedOn1" runat="server">:</td>
          <td id="tdReceivedOn3" runat="server"><asp:TextBox ID="txtProposalRecDate" runat="server" /></td>
          <td id="tdReceivedOn2" runat="server"><input type="button" id="btnConfirmFile" runat="server" value="Confirm" onclick="ConfirmFile()" /></td>
        </tr>
        <tr><td colspan="7">
          <img id="btnSave" runat="server" src="images/icons/save.gif" alt="Save" onclick="SaveDocuments()" />
          <input type="button" id="btnSave1" runat="server" value="Save Documents" onclick="SaveDocuments()" />
          <a id="btnGetFolder" runat="server" visible="false" href="#">Get Folder</a>
        </td></tr>
      </table>
      <asp:Panel ID="pnlManDoc" runat="server"><uc:DocumentChecklist ID="DocumentChecklistMandatory" runat="server" DocumentType="1" ListLabel="Mandatory Documents" /></asp:Panel>
      <asp:Panel ID="pnlOptDoc" runat="server"><uc:DocumentChecklist ID="DocumentChecklistOptional" runat="server" DocumentType="2" ListLabel="Optional Documents" /></asp:Panel>
      <asp:Panel ID="pnlAllDoc" runat="server" Visible="false"><uc:DocumentChecklist ID="DocumentChecklistAll" runat="server" DocumentType="0" ListLabel="All Documents" /></asp:Panel>
      <asp:Panel ID="pnlNOCDoc" runat="server"><uc:DocumentChecklist ID="DocumentChecklistNOC" runat="server" DocumentType="4" ListLabel="NOC Documents" /></asp:Panel>
      <asp:Panel ID="pnlAffDoc" runat="server"><uc:DocumentChecklist ID="DocumentChecklistAffi" runat="server" DocumentType="5" ListLabel="Affidavits" /></asp:Panel>
    </asp:Panel>
  </radA:PageView>
  <radA:PageView ID="PageViewFlow" runat="server">
    <iframe id="fpProposalFlow" runat="server" width="100%" height="300" frameborder="0"></iframe>
    <iframe id="fpProposalFlowGrid" runat="server" width="100%" height="300" frameborder="0"></iframe>
    <table width="100%">
      <tr><td>User Remarks <asp:Label ID="lblRemarks" runat="server" /></td></tr>
      <tr><td><FarPoint:FpSpread ID="fpsUserRemarks" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="9" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='9'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Designation&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Date&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='8'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
        <iframe id="ifrmUserRemarks" runat="server" width="100%" height="1" frameborder="0"></iframe></td></tr>
      <tr id="trOnlyRejectionRemarkSupporting" runat="server" style="display:none"><td id="Td1" runat="server">Rejection Remarks <asp:Label ID="lblRRemarks" runat="server" /></td></tr>
      <tr id="trOnlyRejectionRemarkUsingTreeGrid" runat="server" style="display:none"><td id="cellRejectionRemark" runat="server">
        <FarPoint:FpSpread ID="FpRejectionRemarks" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="8" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='8'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Drawing Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Drawing Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Document Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Document Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Site Visit Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Site Visit Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;Other Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
        <iframe id="ifrmRejectionRemark" runat="server" width="100%" height="1" frameborder="0"></iframe>
      </td></tr>
    </table>
    <table id="tabDCRCellRejectionRemark" runat="server" width="100%">
      <tr><td id="Td2" runat="server"><asp:Label ID="Label1" runat="server" Text="DCR Cell Remarks" /></td></tr>
      <tr id="trDCRCellRejectionRemark" runat="server"><td><asp:Label ID="lblDRemarks" runat="server" />
        <FarPoint:FpSpread ID="fpDCRRemark" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="7" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='7'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Entity&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Remark&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Value&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr>
    </table>
  </radA:PageView>
  <radA:PageView ID="PageViewPayment" runat="server">
    <FarPoint:FpSpread ID="fpChallanInformation" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;View&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Challan No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Receipt No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Payment Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Amount&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Receipt&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
    <uc:UC_PaymentList ID="ucPaymentList" runat="server" />
  </radA:PageView>
  <radA:PageView ID="PageViewBuilding" runat="server">
    <iframe id="IframeBuilding" runat="server" width="100%" height="400" frameborder="0"></iframe>
    <uc:UC_Tg_BldgDet ID="buildingDet" runat="server" />
  </radA:PageView>
  <radA:PageView ID="PageViewDeneral" runat="server">
    <iframe id="IframePlot" runat="server" width="100%" height="500" frameborder="0"></iframe>
  </radA:PageView>
  <radA:PageView ID="PageViewAreaDetails" runat="server">
    <iframe id="IframeExtract" runat="server" width="100%" height="500" frameborder="0"></iframe>
  </radA:PageView>
  <radA:PageView ID="PageViewNoc" runat="server">
    <iframe id="IframeNoc" runat="server" width="100%" height="500" frameborder="0"></iframe>
  </radA:PageView>
</radA:RadMultiPage>
<div style="display:none">
  <asp:HiddenField ID="hidStructuralDwgShowHide" runat="server" />
  <asp:HiddenField ID="hidFileNotReceived" runat="server" />
  <asp:HiddenField ID="hidProposalDate" runat="server" />
  <asp:HiddenField ID="hidTodaydate" runat="server" />
  <asp:HiddenField ID="hidDate" runat="server" />
  <asp:HiddenField ID="hidCaseType" runat="server" />
  <asp:HiddenField ID="hidDocumentState" runat="server" />
  <asp:HiddenField ID="hidHideProposalFlowFpTab" runat="server" />
  <asp:TextBox ID="hidDocAttachRowID" runat="server" />
  <asp:TextBox ID="hidProposalID" runat="server" />
  <asp:TextBox ID="hidFindDocIsMorO" runat="server" />
  <asp:LinkButton ID="DocAttachedxyz" runat="server" />
  <asp:TextBox ID="hidPath" runat="server" />
  <asp:TextBox ID="hidAttachedCnt" runat="server" />
  <asp:TextBox ID="hidFileNo" runat="server" />
  <asp:LinkButton ID="Attached" runat="server" />
  <asp:LinkButton ID="btnConfirm" runat="server" />
  <asp:LinkButton ID="Save" runat="server" />
  <asp:LinkButton ID="btnSaveDwg" runat="server" />
  <asp:TextBox ID="hidAllName" runat="server" />
  <asp:TextBox ID="hidAllPath" runat="server" />
  <asp:HiddenField ID="hidAttachId" runat="server" />
  <asp:HiddenField ID="hidMsgID" runat="server" />
  <asp:HiddenField ID="hidDemandNotePath" runat="server" />
  <asp:HiddenField ID="hidDemandNoteFrxPath" runat="server" />
  <asp:HiddenField ID="hidRecieptPath" runat="server" />
  <asp:HiddenField ID="hidAttachmentNumber" runat="server" />
  <asp:HiddenField ID="hidSiteReportPath" runat="server" />
  <asp:HiddenField ID="hidOrgShortName" runat="server" />
  <asp:HiddenField ID="hidAtLeatOneManDocAttach" runat="server" />
  <asp:HiddenField ID="hidHearingDate" runat="server" />
  <asp:HiddenField ID="hidDesignationID" runat="server" />
  <asp:HiddenField ID="hidLoadDocumentValue" runat="server" />
  <asp:HiddenField ID="hidHideRadioYesNoDocumentCheck" runat="server" />
  <asp:HiddenField ID="HidTAbVal" runat="server" />
  <asp:HiddenField ID="hidAddDocPath" runat="server" />
</div>
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
