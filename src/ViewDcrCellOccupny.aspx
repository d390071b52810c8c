<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ViewDcrCellOccupny.aspx.vb" Inherits="BPAMS.Common.ViewDcrCellOccupny" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>DCR Cell (Occupancy)</title>
<script type="text/javascript">
function ajaxRequest(sArg) { __doPostBack('<%= RadAjaxManager1.UniqueID %>', sArg); }
function clkDownloadXML() { ajaxRequest('DownloadXML'); }
function clkDownloadPDF() { ajaxRequest('DownloadPDF'); }
function clkPreDCR() { ajaxRequest('Predcr'); }
function clkAutoDCR() { ajaxRequest('AutoDCR'); }
function clkPrint() { ajaxRequest('PrintDrawing'); }
function clkSanctionData() { ajaxRequest('SanctionData'); }
function clkDownload(iType, sUrl) { if (iType == 0) { alert('File not found.'); return; } document.getElementById('<%= frmAttachmentForDownload.ClientID %>').src = sUrl; }
function clkEdit() { document.location.href = 'SetFileUpload.aspx?iProposalId=' + document.getElementById('<%= hidProposalID.ClientID %>').value + '&iExecuteCheck=1'; }
function clkBack() { history.back(); }
function clkClose() { window.close(); }
function Download(iRow) { document.getElementById('<%= hidFileNo.ClientID %>').value = iRow; __doPostBack('<%= Attached.UniqueID %>', ''); }
function DownloadDocAttach(iRow) { document.getElementById('<%= hidDocAttachRowID.ClientID %>').value = iRow; __doPostBack('<%= DocAttachedM.UniqueID %>', ''); }
function DownloadConditionalDocAttach(iRow) { document.getElementById('<%= hidDocAttachRowID.ClientID %>').value = iRow; __doPostBack('<%= DocAttachedO.UniqueID %>', ''); }
function DownloadAllDocAttach(iRow) { document.getElementById('<%= hidDocAttachRowID.ClientID %>').value = iRow; __doPostBack('<%= DocAttachedA.UniqueID %>', ''); }
function clkOwnerDocs() { }
function ShowDetails(iId) { }
function ShowReceiptDetails(iId) { }
function ShowLogic(iId) { }
function Reports(iId) { }
</script>
</head>
<body>
<form id="frmViewDcrCell" runat="server">
<uc:header ID="Header1" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<radA:AjaxLoadingPanel ID="AjaxLP" runat="server" />
<table width="100%">
<tr id="Tr2" runat="server"><td></td></tr>
<tr id="row2" runat="server"><td>
<ralnetec:ToolBar ID="seTB" runat="server">
<ralnetec:ButtonItem runat="server" Text="Scrutiny Done" OnClickCall="javascript:clkAutoDCR()" />
<ralnetec:ButtonItem runat="server" Text="Conversion Done" OnClickCall="javascript:clkPreDCR()" />
<ralnetec:ButtonItem ID="idEdit" runat="server" Text="Edit" OnClickCall="javascript:clkEdit()" />
<ralnetec:ButtonItem runat="server" Text="Upload PDF" OnClickCall="javascript:clkEdit()" />
<ralnetec:ButtonItem runat="server" Text="Download PDF" OnClickCall="javascript:clkDownloadPDF()" />
<ralnetec:ButtonItem runat="server" Text="Upload DXF" OnClickCall="javascript:clkEdit()" />
<ralnetec:ButtonItem runat="server" Text="Drawing Complete" OnClickCall="javascript:clkEdit()" />
<ralnetec:ButtonItem runat="server" Text="Run PreDCR" OnClickCall="javascript:clkPreDCR()" />
<ralnetec:ButtonItem runat="server" Text="Sanction Data" OnClickCall="javascript:clkSanctionData()" />
<ralnetec:ButtonItem runat="server" Text="Run AutoDCR" OnClickCall="javascript:clkAutoDCR()" />
<ralnetec:ButtonItem ID="idBack" runat="server" Text="Back" OnClickCall="javascript:clkBack()" />
<ralnetec:ButtonItem runat="server" Text="Download Printing PDFs" OnClickCall="javascript:clkDownloadPDF()" />
<ralnetec:ButtonItem runat="server" Text="Print Drawing" OnClickCall="javascript:clkPrint()" />
<ralnetec:ButtonItem runat="server" Visible="false" Text="Charges Estimate" OnClickCall="javascript:clkDownloadXML()" />
</ralnetec:ToolBar>
<a href="javascript:clkDownloadXML()">Data.xml</a>
<asp:LinkButton ID="lnkRunAutoDCR" runat="server" Text="Run AutoDCR" style="display:none" />
</td></tr>
<tr id="row1" runat="server"><td></td></tr>
<tr id="Tr1" runat="server"><td></td></tr>
<tr id="TrToolClient" runat="server"><td><iframe id="IfrmToolBarClient" runat="server" frameborder="0"></iframe></td></tr>
<tr id="TrToolClient1" runat="server"><td>
<asp:Label ID="lblerror" runat="server" ForeColor="Red" /><asp:Label ID="lblGreenMsg" runat="server" ForeColor="Green" />
</td></tr>
</table>
<iframe id="IfBasic" runat="server" frameborder="0" width="100%"></iframe>
<table id="tabHDRemarks" runat="server" width="100%"><tr><td id="cellHDRemarks" runat="server"><asp:Label ID="lbldcr" runat="server" Text="DCR Cell Remarks" /></td></tr></table>
<table id="tabDRemarks" runat="server" width="100%"><tr><td><asp:Label ID="lblDRemarks" runat="server" />
<FarPoint:FpSpread ID="fpDCRRemark" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="7" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='7'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Drawing Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Date&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
</td></tr></table>
<table width="100%"><tr id="tr5" runat="server"><td>
<table id="tabHRemarks" runat="server" width="100%"><tr><td id="cellHRemarks" runat="server">Remarks</td></tr></table>
<table id="tabRemarks" runat="server" width="100%"><tr><td id="tdError" runat="server"><asp:Label ID="lblRemarks" runat="server" /></td></tr>
<tr><td id="tdfpsUserRemarks" runat="server"><FarPoint:FpSpread ID="fpsUserRemarks" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="9" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='9'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Designation&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Date&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='8'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr></table>
</td></tr>
<tr id="tr_Head" runat="server"><td>
<table id="tabHRRemarks" runat="server" width="100%"><tr><td id="cellHRRemarks" runat="server">Rejection Remarks</td></tr>
<tr><td id="tdlblRRemarks" runat="server"><asp:Label ID="lblRRemarks" runat="server" /></td></tr>
<tr><td id="tdFpRejectionRemarks" runat="server"><FarPoint:FpSpread ID="FpRejectionRemarks" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="8" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='8'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Drawing Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Drawing Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Document Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Document Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Site Visit Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Site Visit Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;Other Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr></table>
</td></tr>
<tr id="tr6" runat="server"><td>
<asp:Panel ID="pnlAutoDCRFiles" runat="server">
<table id="tabHAutoDcrFile" runat="server" width="100%"><tr><td id="cellHAutoDcrFile" runat="server">AutoDCR Files</td></tr></table>
<table id="tabAutoDcrFile" runat="server" width="100%"><tr><td><asp:Label ID="Label1" runat="server" /></td></tr>
<tr><td id="tdfpAttachment" runat="server"><FarPoint:FpSpread ID="fpAttachment" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="10" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='10'&gt;&lt;Cells&gt;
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
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr></table>
</asp:Panel>
</td></tr>
<tr id="trHProposalFlow" runat="server"><td>
<table id="tabHProposalFlow" runat="server" width="100%"><tr><td id="cellHProposalFlow" runat="server">Proposal Flow</td></tr></table>
<iframe id="ifrmFlow" runat="server" frameborder="0" width="100%"></iframe>
</td></tr>
<tr id="trHProposalFlowH" runat="server"><td>
<table id="tabHProposalDetails" runat="server" width="100%"><tr><td id="cellHProposalDetails" runat="server">Proposal Details</td></tr></table>
<iframe id="IframePropDetails" runat="server" frameborder="0" width="100%"></iframe>
</td></tr>
</table>
<table id="tabHDocument1" runat="server" width="100%"><tr><td id="cellHDocument1" runat="server">Documents</td></tr></table>
<asp:Panel ID="pnlManDoc" runat="server" Visible="false"><FarPoint:FpSpread ID="fpMandatoryDocuments" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Attached&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Document Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Page From&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Page To&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Attachment&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;File Path&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></asp:Panel>
<asp:Panel ID="pnlOptDoc" runat="server" Visible="false"><FarPoint:FpSpread ID="fpOptionalDocuments" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Attached&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Document Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Page From&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Page To&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Attachment&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;File Path&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></asp:Panel>
<asp:Panel ID="pnlAllDoc" runat="server" Visible="false"><FarPoint:FpSpread ID="FpAllDocuments" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Attached&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Document Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Page From&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Page To&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Attachment&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;File Path&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></asp:Panel>
<asp:Panel ID="pnlClientDoc" runat="server" Visible="false"><iframe id="iframeClientDoc" runat="server" frameborder="0" width="100%"></iframe></asp:Panel>
<table id="tabHMemo" runat="server" width="100%"><tr><td id="cellHMemo" runat="server">Challans</td></tr></table>
<table id="tabMemo" runat="server" width="100%"><tr id="tdfpChallanInformation" runat="server"><td>
<FarPoint:FpSpread ID="fpChallanInformation" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="8" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='8'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;View&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Challan No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Receipt No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Payment Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Amount&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Receipt&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Logic&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<asp:Label ID="lblErrorMsg" runat="server" />
<asp:Label ID="lblFileNO" runat="server" /> <asp:Label ID="lblProposalFormDate" runat="server" />
</td></tr></table>
<asp:LinkButton ID="Attached" runat="server" style="display:none" />
<asp:LinkButton ID="DocAttachedM" runat="server" style="display:none" />
<asp:LinkButton ID="DocAttachedO" runat="server" style="display:none" />
<asp:LinkButton ID="DocAttachedA" runat="server" style="display:none" />
<iframe id="frmAttachmentForDownload" runat="server" style="display:none"></iframe>
<asp:HiddenField ID="hidSheet" runat="server" />
<asp:HiddenField ID="hidPrintFeesPath" runat="server" />
<asp:TextBox ID="hidDesignationID" runat="server" style="display:none" />
<asp:TextBox ID="hidBCPNo" runat="server" style="display:none" />
<asp:TextBox ID="hidProposalID" runat="server" style="display:none" />
<asp:TextBox ID="hidsTempNo" runat="server" style="display:none" />
<asp:TextBox ID="hidMsgID" runat="server" style="display:none" />
<asp:TextBox ID="hidProposalStatus" runat="server" style="display:none" />
<asp:TextBox ID="hidPath" runat="server" style="display:none" />
<asp:TextBox ID="txtarchID" runat="server" style="display:none" />
<asp:TextBox ID="hidDWGSubStatus" runat="server" style="display:none" />
<asp:TextBox ID="hidsCase" runat="server" style="display:none" />
<asp:TextBox ID="hidCaseCategory" runat="server" style="display:none" />
<asp:TextBox ID="hidActionID" runat="server" style="display:none" />
<asp:TextBox ID="hidArchitectname" runat="server" style="display:none" />
<asp:TextBox ID="hidAttachedCnt" runat="server" style="display:none" />
<asp:TextBox ID="hidManDoc" runat="server" style="display:none" />
<asp:TextBox ID="hidPaymentStatus" runat="server" style="display:none" />
<asp:TextBox ID="hidFileNo" runat="server" style="display:none" />
<asp:TextBox ID="hidPermission" runat="server" style="display:none" />
<asp:TextBox ID="hidDocAttachRowID" runat="server" style="display:none" />
<asp:TextBox ID="hidAutoDCRRun" runat="server" style="display:none" />
<asp:TextBox ID="hidAllChallan" runat="server" style="display:none" />
<asp:TextBox ID="hisStatus" runat="server" style="display:none" />
<asp:TextBox ID="hidMode" runat="server" style="display:none" />
<asp:TextBox ID="hidFlowId" runat="server" style="display:none" />
<asp:TextBox ID="hidVPNo" runat="server" style="display:none" />
<asp:HiddenField ID="hidDataXML" runat="server" />
<asp:HiddenField ID="hidChkPrintFeesPath" runat="server" />
<asp:HiddenField ID="hidDownloadPath" runat="server" />
<asp:HiddenField ID="hidFolder" runat="server" />
<asp:HiddenField ID="hidProposedProject" runat="server" />
<asp:HiddenField ID="hidCaseType" runat="server" />
<asp:HiddenField ID="hidTempno" runat="server" />
<asp:HiddenField ID="hidOrgShortName" runat="server" />
<asp:HiddenField ID="hidPersonSecurity" runat="server" />
<asp:HiddenField ID="hidHowMany" runat="server" />
<asp:HiddenField ID="hidColor" runat="server" />
<asp:HiddenField ID="hidDocProcessID" runat="server" />
<asp:HiddenField ID="hidPlotStatus" runat="server" />
<asp:HiddenField ID="hidProposalType" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
