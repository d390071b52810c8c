<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="NewAttachFile.aspx.vb" Inherits="BPAMS.Common.NewAttachFile" %>
<html>
<head runat="server"><title>Attach Files</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function clkSave(sGridXml) {
    document.getElementById('<%= hidTreeGridXML.ClientID %>').value = sGridXml;
    __doPostBack('<%= lnkBtnSave.UniqueID %>', '');
}
// Save: each file picked in the grid goes up through the project's upload page (CommonAttachmentFiles.aspx,
// the form its popup posts; ival=9 takes the usual document kinds), which stores it under Doc\DocDepo of
// the upload folder; the new rows then name the stored file (F) and that folder (P), whence the save
// copies it. A refused file stops the save with the upload page's message.
function upload(oFile, done) {
    fetch('CommonAttachmentFiles.aspx?ival=9', { credentials: 'same-origin' }).then(function (r) { return r.text(); }).then(function (sHtml) {
        var oForm = new FormData(), oDoc = new DOMParser().parseFromString(sHtml, 'text/html');
        oDoc.querySelectorAll('input[type=hidden]').forEach(function (i) { if (i.name) oForm.append(i.name, i.value); });
        oForm.set('__EVENTTARGET', 'lnkSubmitID');
        oForm.append('Radupload1', oFile, oFile.name);
        return fetch('CommonAttachmentFiles.aspx?ival=9', { method: 'POST', body: oForm, credentials: 'same-origin' });
    }).then(function (r) { return r.text(); }).then(function (sHtml) {
        var oDoc = new DOMParser().parseFromString(sHtml, 'text/html'), i = oDoc.getElementById('hidFilePath'), e = oDoc.getElementById('lblError');
        done(i && i.value ? i.value.replace(/\\\\/g, '\\').split('\\').pop() : null, e ? e.textContent : '');
    });
}
function clkSaveGrid() {
    var G = Grids[0], aRows = G.Rows.filter(function (r) { return G.GetFile(r, 'F'); });
    (function next(i) {
        if (i == aRows.length) { clkSave(G.GetXmlData('Changes', 'F,P')); return; }
        upload(G.GetFile(aRows[i], 'F'), function (sStored, sError) {
            if (!sStored) { alert(aRows[i].F + ': ' + sError); return; }
            aRows[i].F = sStored;
            aRows[i].P = '<%= seConfigBPAMS.Config_Session.UploadedFilePhysicalPath().Replace("\", "\\") %>Doc\\DocDepo';
            next(i + 1);
        });
    })(0);
}
</script>
</head>
<body>
<form id="form1" runat="server">
<bdo Layout_Url="../DataServices/NewAttachFile.xml" Data_Url="../DataServices/Common.asmx/LoadAttachedFiles" Data_Method="Post"
 Data_Param_sMessageID="<%= hidMessageID.Value %>" Data_Param_sRecordType="<%= hidRecordType.Value %>" Data_Param_sRecordSubType="<%= hidRecordSubType.Value %>"
 Data_Param_sNotesheetRemarkID="<%= hidNotesheetRemarkID.Value %>"></bdo>
<asp:HiddenField ID="hidTreeGridXML" runat="server" />
<input type="hidden" id="hidMessageID" runat="server" />
<input type="hidden" id="hidNotesheetRemarkID" runat="server" />
<input type="hidden" id="hidRecordType" runat="server" />
<input type="hidden" id="hidRecordSubType" runat="server" />
<asp:LinkButton ID="lnkBtnSave" runat="server" Text="Save" OnClientClick="clkSaveGrid(); return false;" />
</form>
</body>
</html>
