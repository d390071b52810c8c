<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AddSheetNo.aspx.vb" Inherits="BPAMS.Common.AddSheetNo" %>
<html>
<head runat="server"><title>No. of Sheets</title>
<script type="text/javascript">
function el(id) { return document.getElementById(id); }
function SaveSheets() {
    var t = el('hidAddSheet').value == '1' ? el('txtAddSheet') : el('txtSheet');
    if (!(parseInt(t.value, 10) > 0)) { alert('No. of Sheet(s) can not be blank or zero.'); return false; }
    window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('Save');
    return false;
}
</script>
</head>
<body>
<form id="frmSheet" runat="server">
<asp:Label ID="lblError" runat="server" ForeColor="Red" />
<table>
<tr id="trSheettxt" runat="server"><td>No. of Sheets</td><td><asp:TextBox ID="txtSheet" runat="server" /></td></tr>
<tr id="trAddSheettxt" runat="server"><td>Additional Sheets</td><td><asp:TextBox ID="txtAddSheet" runat="server" /></td></tr>
<tr id="trshtSpread" runat="server"><td colspan="2"><FarPoint:FpSpread ID="fpPDFAttachment" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="4" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='4'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Attach ID&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;File Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;No. of Sheets&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Added Sheets&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr>
<tr><td colspan="2"><input type="submit" id="btnSave" runat="server" value="Save" onclick="return SaveSheets();" /></td></tr>
</table>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:HiddenField ID="hidMsgId" runat="server" />
<asp:HiddenField ID="hidSaveSpreadVal" runat="server" />
<asp:HiddenField ID="hidRefresh" runat="server" />
<asp:HiddenField ID="hidAddSheet" runat="server" />
</form>
</body>
</html>
