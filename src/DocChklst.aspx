<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="DocChklst.aspx.vb" Inherits="BPAMS.Common.DocChklst" %>
<html>
<head runat="server"><title>Document Checklist</title>
<script type="text/javascript">
function fld(s) { return document.getElementById(s); }
function ajax(s) { window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest(s); }
function radalert(sText) { alert(sText); }
function CollapsePanel(iDoc) { var t = fld('tbl' + iDoc); if (t) t.className = (t.className == 'hide' ? '' : 'hide'); }
function clkAddAttachment(iDoc) {
    window.open('AttachOtherFiles.aspx?iProposalId=' + fld('<%= hidProposalId.ClientID %>').value + '&iDocumentId=' + iDoc + '&iDocumentType=' + fld('<%= hidDocProcessValue.ClientID %>').value + '&iVal=8', 'Attach', 'width=600,height=400');
}
function clkAddRemarks(iDoc) { var d = fld('dv' + iDoc); if (d) d.className = (d.className == 'hide' ? '' : 'hide'); }
function checkWordLen(o, iDoc) { fld('display_count' + iDoc).innerHTML = o.value.length + ' Characters'; }
function clkSubmit(iDoc) {
    fld('<%= hidDocumentId.ClientID %>').value = iDoc;
    fld('<%= hidRemarks.ClientID %>').value = fld('txtArea' + iDoc).value;
    ajax('SaveRemark');
}
function clkDownload(iId) {
    fld('<%= hidDocFileName.ClientID %>').value = fld('hidDocFileName' + iId).value;
    fld('<%= hidDocFilePath.ClientID %>').value = fld('hidDocFilePath' + iId).value;
    __doPostBack('<%= DocAttachedxyz.UniqueID %>', '');
}
function checked(s) { var c = fld(s); return (c && c.checked) ? '1' : '0'; }
function clkSave(iFlag) {
    var a = fld('<%= hidAllDocumentId.ClientID %>').value.split(','), r = [];
    for (var i = 0; i < a.length; i++) {
        if (a[i] == '') continue;
        r.push(a[i] + ',' + checked('Checkbox' + a[i]) + ',' + checked('ChkRcv' + a[i]) + ',' + checked('chkVerify' + a[i]) + ',' + checked('chkObjection' + a[i]));
    }
    fld('<%= HidSaveDocData.ClientID %>').value = r.join('#');
    fld('<%= HidSaveFlag.ClientID %>').value = iFlag ? iFlag : 0;
    ajax('Save');
}
function clkConfirm() { ajax('Confirm'); }
function clkTab(sValue, sText) {
    fld('<%= hidDocProcessValue.ClientID %>').value = sValue;
    fld('<%= hidDocProcessText.ClientID %>').value = sText;
    ajax('LoadDocument');
}
function setControl(sPrefix, sPrefix2, sPrefix3) {
    var inputs = document.getElementsByTagName('input');
    for (var i = 0; i < inputs.length; i++) {
        var s = inputs[i].id;
        if ((sPrefix && s.indexOf(sPrefix) == 0) || (sPrefix2 && s.indexOf(sPrefix2) == 0) || (sPrefix3 && s.indexOf(sPrefix3) == 0)) inputs[i].disabled = true;
    }
}
function setConditionalDocument(sPrefix, sList) {
    var a = sList.split(',');
    for (var i = 0; i < a.length; i++) { var c = fld(sPrefix + a[i]); if (c) c.checked = true; }
}
</script>
</head>
<body>
<form id="frm1" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<radA:RadWindowManager ID="RadWindowManager2" runat="server"><Windows><radA:RadWindow ID="RadPopupWindow" runat="server" NavigateUrl="AttachOtherFiles.aspx" /></Windows></radA:RadWindowManager>
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
<table id="tblDocRcv" runat="server" width="100%">
<tr id="Tr1" runat="server">
<td id="trFileRecChkBox" runat="server"><asp:Label ID="lblHeadText" runat="server" Text="Documents received on" /></td>
<td id="tdReceivedOn1" runat="server"><asp:Label ID="lblDate" runat="server" /></td>
<td id="tdReceivedOn3" runat="server"><div id="DivDate" runat="server"><input type="text" id="txtProposalRecDate" runat="server" /></div></td>
<td id="tdReceivedOn2" runat="server"><button id="btnConfirmFile" runat="server" type="button" onclick="clkConfirm();">Confirm</button></td>
</tr>
</table>
<button id="btnSave1" runat="server" type="button" onclick="clkSave(0);">Save</button>
<radA:RadTabStrip ID="RadTabStrip1" runat="server" MultiPageID="RadMultiPage1"><Tabs>
<radA:Tab ID="Tab1" runat="server" Text="Mandatory Documents" Value="1" Dept="1" PageViewID="PageViewDoc" />
<radA:Tab ID="Tab2" runat="server" Text="Optional Documents" Value="2" Dept="1" PageViewID="PageViewDoc" />
<radA:Tab ID="Tab3" runat="server" Text="Additional Documents" Value="3" Dept="1" PageViewID="PageViewDoc" />
<radA:Tab ID="Tab4" runat="server" Text="NOC Documents" Value="4" Dept="1" PageViewID="PageViewDoc" />
<radA:Tab ID="Tab5" runat="server" Text="Affidavits" Value="5" Dept="1" PageViewID="PageViewDoc" />
</Tabs></radA:RadTabStrip>
<radA:RadMultiPage ID="RadMultiPage1" runat="server"><radA:PageView ID="PageViewDoc" runat="server"><asp:Literal ID="litMenus" runat="server" /></radA:PageView></radA:RadMultiPage>
<asp:HiddenField ID="hidResubmitcount" runat="server" />
<input type="hidden" id="HidSaveFlag" runat="server" />
<input type="hidden" id="hidIsAttached" runat="server" />
<input type="hidden" id="hidObjection" runat="server" />
<input type="hidden" id="hidDocumentDeptid" runat="server" />
<input type="hidden" id="hidVisibleToolBar" runat="server" />
<input type="hidden" id="hidCaseType" runat="server" />
<input type="hidden" id="hidDesignation" runat="server" />
<input type="hidden" id="HidSaveDocData" runat="server" />
<input type="hidden" id="hidAllDocumentId" runat="server" />
<input type="hidden" id="hidProposalId" runat="server" />
<input type="hidden" id="hidDocProcessValue" runat="server" />
<input type="hidden" id="hidDocProcessText" runat="server" />
<input type="hidden" id="hidDocumentId" runat="server" />
<input type="hidden" id="hidRemarks" runat="server" />
<input type="hidden" id="hidDocFilePath" runat="server" />
<input type="hidden" id="hidDocFileName" runat="server" />
<input type="hidden" id="hidDate" runat="server" />
<input type="hidden" id="hidFileNotReceived" runat="server" />
<input type="hidden" id="hidhidecal" runat="server" />
<input type="hidden" id="hidProposalDate" runat="server" />
<input type="hidden" id="hidTodaydate" runat="server" />
<input type="hidden" id="hidDepartmentID" runat="server" />
<input type="hidden" id="hidDoctype" runat="server" />
<asp:HiddenField ID="hidClientSpecific" runat="server" />
<asp:HiddenField ID="hidVerifyObjectionIDs" runat="server" />
<asp:LinkButton ID="DocAttachedxyz" runat="server" Style="display:none" />
</form>
</body>
</html>
