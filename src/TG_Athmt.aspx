<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TG_Athmt.aspx.vb" Inherits="BPAMS.Common.TG_Athmt" %>
<html>
<head id="Head1" runat="server"><title>Attachments</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function fld(s) { return document.getElementById(s); }
function clkAttach() {
    window.open(fld('<%= hidAttachPagePath.ClientID %>').value + '&Modal=1&sBackFuntion=SetAttachment', 'Attach', 'width=500,height=250');
}
function SetAttachment(sValue) {
    var a = sValue.split('##');
    var x = fld('<%= hdnGridXML.ClientID %>');
    var sRow = '<I AttachID="0" AttachedFileName="' + a[0] + '" Path="' + a[1].replace(/\\\\/g, '\\') + '"/>';
    x.value = (x.value == '' ? '<Grid><Body><B></B></Body></Grid>' : x.value).replace('</B>', sRow + '</B>').replace('<B/>', '<B>' + sRow + '</B>');
    window['<%= RadAjaxManager12.ClientID %>'].AjaxRequest('Attachment');
}
function clkDownload(sPath) {
    fld('<%= hisRemove.ClientID %>').value = sPath.replace(/\\/g, '##');
    __doPostBack('<%= Download.UniqueID %>', '');
}
function clkRemove(iAttachID, sPath) {
    var x = fld('<%= hdnGridXML.ClientID %>');
    if (x.value == '') x.value = '<Grid><Body><B></B></Body></Grid>';
    fld('<%= hidRemoveIndex.ClientID %>').value = iAttachID;
    fld('<%= hisRemove.ClientID %>').value = sPath.replace(/\\/g, '##');
    __doPostBack('<%= Remove.UniqueID %>', '');
}
function clkReloadGrid() { window.location.href = window.location.href; }
</script>
</head>
<body>
<form id="frmAttachment" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager12" runat="server" />
<table id="Table4" runat="server" class="tblBorder" width="100%">
<tr><td><asp:Label ID="lblGroupName" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblError" runat="server" ForeColor="Red" /></td></tr>
<tr><td>
<bdo Layout_Url="DataServices/AttachFile.xml" Data_Url="DataServices/AttachFile.asmx/GetFileName" Data_Method="Post"
 Data_Param_MessageID="<%= hidMessageID.Value %>" Data_Param_Extension="<%= hidExtensionID.Value %>" Data_Param_iResubmit="<%= hidResubmit.Value %>"
 Data_Param_sDwgType="<%= hidDwgType.Value %>" Data_Param_sRecordType="<%= hidRecordType.Value %>" Data_Param_sRecordSubType="<%= hidRecordSubType.Value %>" Data_Param_iCondID=""></bdo>
</td></tr>
<tr id="trBtmAttach" runat="server"><td><a href="javascript:clkAttach();"><asp:Label ID="lblAttach" runat="server" Text="Attach" /></a></td></tr>
</table>
<asp:HiddenField ID="HidGroupLabel" runat="server" />
<asp:HiddenField ID="hidCount" runat="server" />
<asp:HiddenField ID="hisRemove" runat="server" />
<asp:HiddenField ID="hidRemoveIndex" runat="server" />
<asp:HiddenField ID="hidAttachPagePath" runat="server" />
<asp:HiddenField ID="hidAllName" runat="server" />
<asp:HiddenField ID="hidAllPath" runat="server" />
<asp:HiddenField ID="hidAttachId" runat="server" />
<asp:HiddenField ID="hidAttachCount" runat="server" />
<asp:HiddenField ID="hidAttachFPCount" runat="server" />
<asp:HiddenField ID="hidMessageID" runat="server" />
<asp:HiddenField ID="hdnGridXML" runat="server" />
<asp:HiddenField ID="hidExtensionID" runat="server" />
<asp:HiddenField ID="hidResubmit" runat="server" />
<asp:HiddenField ID="hidDisable" runat="server" />
<asp:HiddenField ID="hidDwgType" runat="server" />
<asp:HiddenField ID="hidRecordType" runat="server" />
<asp:HiddenField ID="hidRecordSubType" runat="server" />
<div style="display:none">
<asp:TextBox ID="hidFileName" runat="server" />
<asp:TextBox ID="hidFilePath" runat="server" />
<asp:TextBox ID="hidGetFileNamePath" runat="server" />
<asp:LinkButton ID="Download" runat="server" Text="Download" />
<asp:LinkButton ID="Remove" runat="server" Text="Remove" />
</div>
</form>
</body>
</html>
