<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AttachFile1.aspx.vb" Inherits="BPAMS.Common.AttachFile1" %>
<html>
<head runat="server"><title>Attachments</title>
<script type="text/javascript">
function fld(s) { return document.getElementById(s); }
function clkAttach() {
    window.open(fld('<%= hidAttachPagePath.ClientID %>').value + '&Modal=1&sBackFuntion=SetAttachment', 'Attach', 'width=500,height=250');
}
function SetAttachment(sValue) {
    var a = sValue.split('##');
    fld('<%= hidFileName.ClientID %>').value = a[0];
    fld('<%= hidFilePath.ClientID %>').value = a[1].replace(/\\\\/g, '\\');
    window['<%= RadAjaxManager12.ClientID %>'].AjaxRequest('Attachment');
}
function clkDownload(sPath) {
    fld('<%= hisRemove.ClientID %>').value = sPath;
    __doPostBack('<%= Attached12.UniqueID %>', '');
}
function clkRemove(sPath, iRow) {
    fld('<%= hisRemove.ClientID %>').value = sPath;
    fld('<%= hidRemoveIndex.ClientID %>').value = iRow;
    window['<%= RadAjaxManager12.ClientID %>'].AjaxRequest('Remove');
}
</script>
</head>
<body>
<form id="frmAttachment" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager12" runat="server" />
<table id="Table4" runat="server" class="tblBorder" width="100%">
<tr><td><asp:Label ID="lblGroupName" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblError" runat="server" ForeColor="Red" /><asp:Label ID="lblShowtext" runat="server" Text="Attach the drawing file." /></td></tr>
<tr><td><FarPoint:FpSpread ID="fpAttachmentFile" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="5" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='5'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Attach ID&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Download&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Remove&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;File Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;File Path&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr>
<tr id="trBtmAttach" runat="server"><td><a href="javascript:clkAttach();"><asp:Label ID="lblAttach" runat="server" Text="Attach" /></a></td></tr>
</table>
<asp:HiddenField ID="hidCount" runat="server" />
<asp:HiddenField ID="hisRemove" runat="server" />
<asp:HiddenField ID="hidRemoveIndex" runat="server" />
<asp:HiddenField ID="hidAttachPagePath" runat="server" />
<asp:HiddenField ID="hidAllName" runat="server" />
<asp:HiddenField ID="hidAllPath" runat="server" />
<asp:HiddenField ID="hidAttachId" runat="server" />
<asp:HiddenField ID="hidAttachCount" runat="server" />
<asp:HiddenField ID="hidAttachFPCount" runat="server" />
<div style="display:none">
<asp:TextBox ID="hidFileName" runat="server" />
<asp:TextBox ID="hidFilePath" runat="server" />
<asp:LinkButton ID="Attached12" runat="server" Text="Download" />
</div>
</form>
</body>
</html>
