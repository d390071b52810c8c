<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="SetFileUpload.aspx.vb" Inherits="BPAMS.Common.SetFileUpload" %>
<html>
<head id="Head1" runat="server"><title>Upload Scrutiny Files</title>
<script type="text/javascript">
function ajaxRequest(sArg) { __doPostBack('<%= RadAjaxManager1.UniqueID %>', sArg); }
function clkSearch() { __doPostBack('<%= GetFileData.UniqueID %>', ''); }
function clkEdit() { __doPostBack('<%= EditPage.UniqueID %>', ''); }
function clkSave() { __doPostBack('<%= lnkSave.UniqueID %>', ''); }
function clkRunDCR() { ajaxRequest('AutoDCR'); }
function clkScrutinyDone() { ajaxRequest('SrutinyDone'); }
function clkSanction() { ajaxRequest('Sanction'); }
function clkRunCheckedAutoDCR(sMsg) { if (sMsg != '') { alert(sMsg); } }
function hidAutoDCR() { var o = document.getElementById('<%= trRunDCR.ClientID %>'); if (o) o.style.display = 'none'; }
function clkShowTable() { }
function clkHideTable() { }
function clkHideDocTable() { }
function ClickDocAttachCommon(iRow, sMorO) { document.getElementById('<%= hidDocAttachRowID.ClientID %>').value = iRow; document.getElementById('<%= hidFindDocIsMorO.ClientID %>').value = sMorO; }
function postLink(sId) { __doPostBack(sId, ''); }
// Each upload: the upload popup (with the ival that admits its file type) hands back name##path to SetAttachment,
// which fills that upload's fields and posts its link.
var aUpload = {
    lnkbtnUpload: ['<%= hidReportFileName.ClientID %>', '<%= hidReportFilePath.ClientID %>'],
    lnkbtnUploadDrawing: ['<%= hidReportFileName.ClientID %>', '<%= hidReportFilePath.ClientID %>'],
    lnkbtnUploadXML: ['<%= hidXMLFileName.ClientID %>', '<%= hidXMLFilePath.ClientID %>'],
    lnkbtnUploadCertificate: ['<%= hidCertificateFileName.ClientID %>', '<%= hidCertificateFilePath.ClientID %>'],
    lnkbtnUploadPdf: ['<%= hidUploadPdfFileName.ClientID %>', '<%= hidUploadPdfFilePath.ClientID %>']
};
var sUploadLink = '';
function clkUpload(sId, iVal) {
    sUploadLink = sId;
    window.open('CommonAttachmentFiles.aspx?ival=' + iVal + '&Modal=1&sBackFuntion=SetAttachment', 'Attach', 'width=500,height=250');
}
function SetAttachment(sValue) {
    var a = sValue.split('##');
    document.getElementById(aUpload[sUploadLink][0]).value = a[0];
    document.getElementById(aUpload[sUploadLink][1]).value = a[1];
    postLink(sUploadLink);
}
</script>
</head>
<body>
<form id="form1" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:Label ID="lblError" runat="server" ForeColor="Red" />
<table>
<tr id="rdbtnoption" runat="server"><td><asp:Label ID="Label1" runat="server" Text="Upload" /></td><td>
<asp:RadioButtonList ID="RadioButtonList1" runat="server" AutoPostBack="True" RepeatDirection="Horizontal">
<asp:ListItem Value="1" Text="Scrutiny files" Selected="True" />
<asp:ListItem Value="2" Text="Development certificate" />
</asp:RadioButtonList></td></tr>
<tr id="trFileNo" runat="server"><td><asp:Label ID="lblFileText" runat="server" Text="File No." /></td><td><asp:TextBox ID="txtFileno" runat="server" />
<input type="button" id="btnSearch" runat="server" value="Search" onclick="clkSearch();" />
<input type="button" id="bntGo" runat="server" value="Go" onclick="clkEdit();" /></td></tr>
<tr id="trFileLable" runat="server"><td><asp:Label ID="lblFileNo" runat="server" Text="File No." /></td><td><asp:Label ID="lblFile" runat="server" /></td></tr>
<tr><td>Owner</td><td><asp:Label ID="lblOwnerName" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblArcType" runat="server" Text="Architect" /></td><td><asp:Label ID="lblArchitectName" runat="server" /></td></tr>
<tr><td>Case Type</td><td><asp:Label ID="lblCaseTypes" runat="server" /></td></tr>
<tr><td>Proposal Date</td><td><asp:Label ID="lblProposalDate" runat="server" /></td></tr>
<tr><td>Proposal Status</td><td><asp:Label ID="lblProposalStatus" runat="server" /></td></tr>
<tr><td>Drawing Status</td><td><asp:Label ID="lblDrawingStatus" runat="server" /></td></tr>
<tr id="trUploadXml" runat="server"><td>Data.xml</td><td><input type="button" id="btnUploadXML" runat="server" value="Upload XML" onclick="clkUpload('lnkbtnUploadXML', 7);" />
<input type="button" id="btnDownloadXML" runat="server" value="Download XML" onclick="postLink('lnkbtnDownloadXML');" /></td></tr>
<tr id="trUploadXml1" runat="server"><td colspan="2"></td></tr>
<tr id="truploadDrawing1" runat="server"><td>Drawing</td><td><input type="button" id="Button2" runat="server" value="Upload Drawing" onclick="clkUpload('lnkbtnUploadDrawing', 3);" />
<input type="button" id="Button3" runat="server" value="Download Drawing" onclick="postLink('lnkbtnDownloadDrawing');" /></td></tr>
<tr id="truploadDrawing2" runat="server"><td colspan="2"></td></tr>
<tr id="trdevelopmentcerti" runat="server"><td>Certificate</td><td><input type="button" id="Button5" runat="server" value="Upload Certificate" onclick="clkUpload('lnkbtnUploadCertificate', 6);" />
<input type="button" id="Button6" runat="server" value="Download Certificate" onclick="postLink('lnkbtnDownloadCertificate');" /></td></tr>
<tr id="tr2" runat="server"><td colspan="2"></td></tr>
<tr id="trUploadXml2" runat="server"><td>Reports</td><td><input type="button" id="btnUploadFile" runat="server" value="Upload Report" onclick="clkUpload('lnkbtnUpload', 18);" /></td></tr>
<tr id="trUploadXml3" runat="server"><td colspan="2"></td></tr>
<tr id="trCContents" runat="server"><td><input type="button" id="btnDownloadCXml" runat="server" value="Download XML" onclick="postLink('lnkbtnDownloadXML');" />
<input type="button" id="btnDownloadCDwg" runat="server" value="Download Drawing" onclick="postLink('lnkbtnDownloadDrawing');" /></td>
<td id="tdCUploadPdf" runat="server"><input type="button" id="btnUploadCPdf" runat="server" value="Upload PDF" onclick="clkUpload('lnkbtnUploadPdf', 6);" /></td></tr>
<tr id="trRunDCR" runat="server"><td colspan="2"><input type="button" id="btnRunDCR" runat="server" value="Run AutoDCR" onclick="clkRunDCR();" />
<input type="button" id="btnScrutinyDone" runat="server" value="Scrutiny Done" onclick="clkScrutinyDone();" />
<asp:Label ID="lblAutodcrErr" runat="server" /></td></tr>
</table>
<iframe id="ifrmAttachment" runat="server" frameborder="0" width="100%"></iframe>
<asp:Label ID="lblManditory" runat="server" Text="Mandatory Documents" />
<FarPoint:FpSpread ID="fpMandatoryDocuments" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Attached&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Document Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Page From&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Page To&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Validate&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Attach&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<asp:Label ID="lbloption" runat="server" Text="Optional Documents" />
<FarPoint:FpSpread ID="fpOptionalDocuments" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Attached&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Document Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Page From&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Page To&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Validate&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Attach&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<input type="button" id="btnSave" runat="server" value="Save" onclick="clkSave();" />
<asp:LinkButton ID="lnkSave" runat="server" style="display:none" />
<asp:LinkButton ID="EditPage" runat="server" style="display:none" />
<asp:LinkButton ID="lnkbtnUpload" runat="server" style="display:none" />
<asp:LinkButton ID="lnkbtnUploadPdf" runat="server" style="display:none" />
<asp:LinkButton ID="lnkbtnUploadXML" runat="server" style="display:none" />
<asp:LinkButton ID="lnkbtnDownloadXML" runat="server" style="display:none" />
<asp:LinkButton ID="lnkbtnDownloadDrawing" runat="server" style="display:none" />
<asp:LinkButton ID="lnkbtnDownloadCertificate" runat="server" style="display:none" />
<asp:LinkButton ID="lnkbtnUploadDrawing" runat="server" style="display:none" />
<asp:LinkButton ID="lnkbtnUploadCertificate" runat="server" style="display:none" />
<asp:LinkButton ID="GetFileData" runat="server" style="display:none" />
<asp:HiddenField ID="hidProposalId" runat="server" />
<asp:HiddenField ID="hidMessageID" runat="server" />
<asp:HiddenField ID="hidDrawingState" runat="server" />
<asp:HiddenField ID="hidCaseType" runat="server" />
<asp:HiddenField ID="hidDesignationID" runat="server" />
<asp:HiddenField ID="hidPersonId" runat="server" />
<asp:HiddenField ID="ApplicantId" runat="server" />
<asp:HiddenField ID="isApplicant" runat="server" />
<asp:HiddenField ID="hidDocAttachRowID" runat="server" />
<asp:HiddenField ID="hidFindDocIsMorO" runat="server" />
<asp:HiddenField ID="hidAutoDCRRun" runat="server" />
<asp:HiddenField ID="hidPath" runat="server" />
<asp:HiddenField ID="hidAllName" runat="server" />
<asp:HiddenField ID="hidAllPath" runat="server" />
<asp:HiddenField ID="hidAttachId" runat="server" />
<asp:HiddenField ID="hidFileNo" runat="server" />
<asp:HiddenField ID="hidFlowId" runat="server" />
<asp:HiddenField ID="hidMode" runat="server" />
<asp:HiddenField ID="hidDCRFileP" runat="server" />
<asp:HiddenField ID="hidChecklist" runat="server" />
<asp:HiddenField ID="hidFileExits" runat="server" />
<asp:HiddenField ID="hidXMLFileExits" runat="server" />
<asp:HiddenField ID="hidDrawingFileExits" runat="server" />
<asp:HiddenField ID="hidCertificateFileExits" runat="server" />
<asp:HiddenField ID="hidXMLFileName" runat="server" />
<asp:HiddenField ID="hidDocFileExits" runat="server" />
<asp:HiddenField ID="hidXMLFilePath" runat="server" />
<asp:HiddenField ID="hidReportFileName" runat="server" />
<asp:HiddenField ID="hidReportFilePath" runat="server" />
<asp:HiddenField ID="hidDataBaseUsed" runat="server" />
<asp:HiddenField ID="hidCertificateFileName" runat="server" />
<asp:HiddenField ID="hidCertificateFilePath" runat="server" />
<asp:HiddenField ID="hidProposalState" runat="server" />
<asp:HiddenField ID="hidUploadPdfFileName" runat="server" />
<asp:HiddenField ID="hidUploadPdfFilePath" runat="server" />
</form>
</body>
</html>
