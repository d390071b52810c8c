<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AttachOtherFiles.aspx.vb" Inherits="BPAMS.Common.AttachOtherFiles" %>
<html>
<head id="Head1" runat="server"><title>Attach Documents</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function fld(s) { return document.getElementById(s); }
function ajax(s) { window['<%= RadAjaxManagerOther.ClientID %>'].AjaxRequest(s); }
function clkAttach() {
    window.open(fld('<%= hidAttachPagePath.ClientID %>').value + '&Modal=1&sBackFuntion=SetAttachment', 'Attach', 'width=500,height=250');
}
function SetAttachment(sValue) {
    var a = sValue.split('##');
    var x = fld('<%= hdnGridXML.ClientID %>');
    var sRow = '<I AttachID="0" AttachedFileName="' + a[0] + '" Path="' + a[1].replace(/\\\\/g, '\\') + '"/>';
    x.value = (x.value == '' ? '<Grid><Body><B></B></Body></Grid>' : x.value).replace('</B>', sRow + '</B>').replace('<B/>', '<B>' + sRow + '</B>');
    ajax('Attachment');
}
function clkDownload(sPath) { fld('<%= hisRemove.ClientID %>').value = sPath.replace(/\\/g, '##'); __doPostBack('<%= Download.UniqueID %>', ''); }
function clkRemove(iAttachID, sPath) {
    var x = fld('<%= hdnGridXML.ClientID %>');
    if (x.value == '') x.value = '<Grid><Body><B></B></Body></Grid>';
    fld('<%= hidRemoveIndex.ClientID %>').value = iAttachID;
    fld('<%= hisRemove.ClientID %>').value = sPath.replace(/\\/g, '##');
    ajax('Remove');
}
function LoadAttachment(bSaved) { if (bSaved == true && window.opener && window.opener.location) { window.opener.location.reload(); } }
</script>
</head>
<body>
<form id="frmOtherAttachment" runat="server">
<radA:RadAjaxManager ID="RadAjaxManagerOther" runat="server" />
<table id="Table4" runat="server" class="tblBorder" width="100%">
<tr><td><asp:Label ID="lblGroupName" runat="server" Text="Documents" /></td></tr>
<tr><td><asp:Label ID="lblError" runat="server" ForeColor="Red" /></td></tr>
<tr><td>
<div id="DivNTFile" runat="server" visible="false"><bdo Layout_Url="<%= hidXmlPath.Value %>" Data_Url="../DataServices/AttachFile.asmx/GetNTFile" Data_Method="Post"
 Data_Param_ProposalID="<%= iProposalId %>" Data_Param_DocumentId="<%= hidDocumentId.Value %>" Data_Param_DocumentType="<%= iDocumentType %>"></bdo></div>
<div id="DivRecordAttachment" runat="server" visible="false"><bdo Layout_Url="<%= hidXmlPath.Value %>" Data_Url="../DataServices/AttachFile.asmx/GetRecordAttachment" Data_Method="Post"
 Data_Param_ProposalID="<%= iProposalId %>" Data_Param_DocumentId="<%= hidDocumentId.Value %>" Data_Param_iRecordType="<%= iRecordType %>"
 Data_Param_iRecordSubType="<%= iRecordSubType %>" Data_Param_lsForBRAVELIN="0"></bdo></div>
</td></tr>
<tr id="trBtmAttach" runat="server"><td><a href="javascript:clkAttach();">Attach</a> <button id="btnSave" runat="server" type="button" onclick="ajax('Submit');">Save</button></td></tr>
</table>
<asp:HiddenField ID="HidPersonId" runat="server" />
<asp:HiddenField ID="hidRemoveLink" runat="server" />
<asp:HiddenField ID="hidCallFun" runat="server" />
<asp:HiddenField ID="hdnGridXML" runat="server" />
<asp:HiddenField ID="hidCount" runat="server" />
<asp:HiddenField ID="hisRemove" runat="server" />
<asp:HiddenField ID="hidRemoveIndex" runat="server" />
<asp:HiddenField ID="hidFileName" runat="server" />
<asp:HiddenField ID="hidFilePath" runat="server" />
<asp:HiddenField ID="hidAttachPagePath" runat="server" />
<asp:HiddenField ID="hidAllName" runat="server" />
<asp:HiddenField ID="hidAllPath" runat="server" />
<asp:HiddenField ID="hidAttachId" runat="server" />
<asp:HiddenField ID="hidAttachCount" runat="server" />
<asp:HiddenField ID="hidAttachFPCount" runat="server" />
<asp:HiddenField ID="hidDocumentId" runat="server" />
<asp:HiddenField ID="hidDocumentSaved" runat="server" />
<asp:HiddenField ID="hidIsClose" runat="server" />
<asp:HiddenField ID="hidIsRemovedRequired" runat="server" />
<asp:HiddenField ID="hidXmlPath" runat="server" />
<asp:HiddenField ID="ClientSpecificForSiteVisitDoc" runat="server" />
<div style="display:none">
<asp:LinkButton ID="Attached12" runat="server" Text="Download" />
<asp:LinkButton ID="Download" runat="server" Text="Download" />
<asp:LinkButton ID="Remove" runat="server" Text="Remove" />
</div>
</form>
</body>
</html>
