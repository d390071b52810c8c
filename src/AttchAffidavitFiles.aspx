<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AttchAffidavitFiles.aspx.vb" Inherits="BPAMS.Common.AttchAffidavitFiles" %>
<html>
<head id="Head1" runat="server"><title>Affidavit files</title></head>
<body>
<form id="frmAttachment" runat="server">
<table id="Table4" runat="server" width="100%">
<tr><td>
<ralnetec:ToolBar ID="SeTb1" runat="server">
<ralnetec:ButtonItem ID="btnSave" runat="server" Text="Save" OnClickCall="clkSave()" />
<ralnetec:ButtonItem ID="ButtonItem1" runat="server" Text="Block" OnClickCall="clkBlock(1)" />
<ralnetec:ButtonItem ID="ButtonItem2" runat="server" Text="Issue Warning" OnClickCall="clkBlock(2)" />
</ralnetec:ToolBar>
<asp:Label ID="lblerror1" runat="server" />
<asp:LinkButton ID="save" runat="server" OnClick="save_Click" Text="" />
</td></tr>
<tr><td id="tblOfficerVerification" runat="server">
<asp:Label ID="lblaffidavitname" runat="server" Text="Is this attached affidavit complete?" />
<asp:RadioButtonList ID="rdoaffidavitname" runat="server" RepeatDirection="Horizontal">
<asp:ListItem Value="4" Text="Completed, verified" />
<asp:ListItem Value="5" Text="Not completed, verified with warnings" />
</asp:RadioButtonList>
<asp:ImageButton ID="ibtnSubmit" runat="server" AlternateText="Submit" />
</td></tr>
<tr><td><asp:Label ID="lblError" runat="server" /></td></tr>
<tr id="trBtmAttach" runat="server"><td><a href="javascript:clkAttach()"><asp:Label ID="lblAttach" runat="server" Text="Attach file" /></a></td></tr>
<tr><td>
<FarPoint:FpSpread ID="fpAttachmentFile" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="5" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='5'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Attach ID&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Download&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Remove&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;File Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;File Path&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
</td></tr>
</table>
<radA:RadAjaxManager ID="RadAjaxManager12" runat="server" />
<asp:HiddenField ID="hidecheckAllAttachment" runat="server" />
<asp:HiddenField ID="hidCount" runat="server" />
<asp:HiddenField ID="hisRemove" runat="server" />
<asp:HiddenField ID="hidRemoveIndex" runat="server" />
<asp:TextBox ID="hidFileName" runat="server" style="display:none" />
<asp:TextBox ID="hidFilePath" runat="server" style="display:none" />
<asp:HiddenField ID="hidAttachPagePath" runat="server" />
<asp:HiddenField ID="hidAllName" runat="server" />
<asp:HiddenField ID="hidAllPath" runat="server" />
<asp:HiddenField ID="hidAttachId" runat="server" />
<asp:HiddenField ID="hidAttachCount" runat="server" />
<asp:HiddenField ID="hidAttachFPCount" runat="server" />
<asp:HiddenField ID="HidView" runat="server" />
<asp:LinkButton ID="Attached12" runat="server" Text="" />
<asp:HiddenField ID="hidProposalid" runat="server" />
<script type="text/javascript">
function ajax(a) { window['<%= RadAjaxManager12.ClientID %>'].AjaxRequest(a); }
function clkSave() { __doPostBack('<%= save.UniqueID %>', ''); }
function clkAttach() {
    if (document.getElementById('<%= HidView.ClientID %>').value == '1') return;
    window.open(document.getElementById('<%= hidAttachPagePath.ClientID %>').value + '&Modal=1&sBackFuntion=setAttachment', 'Upload', 'width=500,height=300');
}
// Called by the upload popup with the file it stored: "name##path".
function setAttachment(sFile) {
    var a = sFile.split('##');
    document.getElementById('<%= hidFileName.ClientID %>').value = a[0];
    document.getElementById('<%= hidFilePath.ClientID %>').value = a[1];
    ajax('Attachment');
}
function clkDownload(sPath) { document.getElementById('<%= hisRemove.ClientID %>').value = sPath; __doPostBack('<%= Attached12.UniqueID %>', ''); }
function clkRemove(sPath, i) {
    if (!confirm('Remove this file?')) return;
    document.getElementById('<%= hisRemove.ClientID %>').value = sPath;
    document.getElementById('<%= hidRemoveIndex.ClientID %>').value = i;
    ajax('Remove');
}
function clkWinClosed() { window.close(); }
function clkBlock(ival) {
    var q = location.search;
    var iCat = /[?&]iCategory=2(&|$)/.test(q) ? 11 : 10;
    var m = /[?&]isubCategory=(\d+)/.exec(q);
    window.open('BlockUser.aspx?iProposalID=' + document.getElementById('<%= hidProposalid.ClientID %>').value + '&ival=' + ival +
        '&iCategory=' + iCat + '&isubCategory=' + (m ? m[1] : ''), 'Block', 'width=700,height=500');
}
</script>
</form>
</body>
</html>
