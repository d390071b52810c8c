<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="NoteSheet.aspx.vb" Inherits="BPAMS.Common.NoteSheet" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>Note Sheet</title>
<script type="text/javascript">
function clkBack() { window.close(); }
function clkSave() { __doPostBack('<%= SavePrint.UniqueID %>', ''); }
</script>
</head>
<body id="pagebody" runat="server">
<form id="frmDiscretion" runat="server">
<uc:header ID="Header1" runat="server" />
<ralnetec:ToolBar ID="seTB" runat="server">
<ralnetec:ButtonItem ID="btnPrint" runat="server" Text="Save" OnClickCall="javascript:clkSave()" />
<ralnetec:ButtonItem ID="btnBack" runat="server" Text="Back" OnClickCall="javascript:clkBack()" />
</ralnetec:ToolBar>
<table width="100%">
<tr><td><asp:RadioButtonList ID="RdoLangaugeCheck" runat="server" AutoPostBack="True" RepeatDirection="Horizontal">
<asp:ListItem Value="1" Text="English" Selected="True" />
<asp:ListItem Value="2" Text="Hindi" />
</asp:RadioButtonList></td></tr>
<tr><td><asp:Label ID="lblVersion1" runat="server" /></td></tr>
<tr><td><radA:RadEditor ID="radEdNoteSheet" runat="server" ToolsFile="ToolsFile.xml" /></td></tr>
<tr><td><asp:TextBox ID="txtRemarks" runat="server" TextMode="MultiLine" Rows="10" Columns="80" CssClass="smallfont" /></td></tr>
<tr><td><asp:LinkButton ID="SavePrint" runat="server" Text="Save" OnClick="SavePrint_Click" /></td></tr>
</table>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<div style="display:none">
<asp:TextBox ID="hidMsgID" runat="server" />
<asp:TextBox ID="hidFileName" runat="server" />
<asp:TextBox ID="hidFilePath" runat="server" />
<input type="hidden" id="hidFlowID" runat="server" />
<asp:TextBox ID="hidVersion" runat="server" />
<asp:TextBox ID="hidFontValue" runat="server" />
<asp:HiddenField ID="hidisMultiLang" runat="server" />
<asp:TextBox ID="hidAttachedCnt" runat="server" />
<asp:TextBox ID="hidDocAttachManRowID" runat="server" />
</div>
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
