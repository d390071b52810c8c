<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AddRemoveAttachments.aspx.vb" Inherits="BPAMS.Common.AddRemoveAttachments" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Add / Remove Attachments</title>
<script type="text/javascript">
function clkDeleteRow() {
    window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('Delete');
}
function clkClose() {
    var sValue = document.getElementById('<%= hideFileName.ClientID %>').value + '##' + document.getElementById('<%= hidFilePath.ClientID %>').value;
    window.returnValue = sValue;
    if (window.opener && window.opener.SetAttachment) { window.opener.SetAttachment(sValue); }
    window.close();
}
</script>
</head>
<body>
<form id="frmAttachments" runat="server">
<uc:header ID="Header2" runat="server" />
<img id="imgLogo" runat="server" alt="" />
<asp:Label ID="lblError" runat="server" ForeColor="Red" />
<asp:TextBox ID="TextBox1" runat="server" Visible="false" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<ralnetec:CaptionBar ID="CaptionBar1" runat="server" Text="Attached Drawings" />
<FarPoint:FpSpread ID="fpAttachment" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="11" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='11'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;File Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Added By&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='7'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='8'&gt;&lt;Data type='System.String'&gt;File Path&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='9'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='10'&gt;&lt;Data type='System.String'&gt;Attach ID&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<asp:Button ID="btnRemove" runat="server" Text="Remove" UseSubmitBehavior="false" />
<ralnetec:CaptionBar ID="CaptionBar2" runat="server" Text="Attach Drawing" />
<radA:RadProgressManager ID="RadProgressManager2" runat="server" />
<radA:RadUpload ID="Radupload1" runat="server" />
<radA:RadProgressArea ID="RadProgressArea2" runat="server" />
<asp:Button ID="Button1" runat="server" Text="Attach" />
<asp:Label ID="lblFileName" runat="server" />
<asp:Label ID="lblFilesavepath" runat="server" />
<asp:Label ID="lblTotalFilesSize" runat="server" />
<asp:Label ID="lblFileCount" runat="server" />
<div style="display:none">
<asp:TextBox ID="hideFileName" runat="server" />
<asp:TextBox ID="hidFilePath" runat="server" />
<asp:TextBox ID="txtIval" runat="server" />
<asp:TextBox ID="hidFileNo" runat="server" />
</div>
<uc:footer ID="Footer2" runat="server" />
</form>
</body>
</html>
