<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="GeneralChallan.aspx.vb" Inherits="BPAMS.Common.GeneralChallan" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>General Challan</title>
<script type="text/javascript">
function el(id) { return document.getElementById(id); }
function TotalAmount() {
    var t = 0, inputs = document.getElementsByTagName('input');
    for (var i = 0; i < inputs.length; i++) {
        if (/^fpChallanDetails\$r\d+c2$/.test(inputs[i].name)) t += parseFloat(inputs[i].value) || 0;
    }
    el('txtTotal').value = t; el('hidTotal').value = t;
}
function SaveChallan() { TotalAmount(); if (el('hidTotal').value == '0') { alert('Enter the amounts.'); return; } __doPostBack('save', ''); }
function PublishChallan() { TotalAmount(); if (el('hidTotal').value == '0') { alert('Enter the amounts.'); return; } __doPostBack('Publish', ''); }
</script>
</head>
<body>
<form id="frmChallan" runat="server">
<uc:header ID="Header1" runat="server" />
<ralnetec:ToolBar ID="seTB" runat="server">
<ralnetec:ButtonItem ID="btnSave" runat="server" Text="Save" Icons="save.gif" OnClickCall="javascript:SaveChallan()" />
<ralnetec:ButtonItem ID="ButtonItem1" runat="server" Text="Publish" Icons="publish.gif" OnClickCall="javascript:PublishChallan()" />
</ralnetec:ToolBar>
<ralnetec:CaptionBar ID="CaptionBar1" runat="server" Text="General Challan" />
<asp:Label ID="lblError" runat="server" ForeColor="Red" />
<table>
<tr><td><asp:Label ID="lblBCPNo" runat="server" Text="File No." /></td><td><asp:TextBox ID="txtBCPNo" runat="server" /></td>
<td>Challan No.</td><td><asp:TextBox ID="txtChallanNo" runat="server" ReadOnly="true" /><asp:TextBox ID="txtChallan" runat="server" style="display:none" /></td></tr>
<tr><td>Date</td><td><asp:TextBox ID="txtdate" runat="server" /><asp:TextBox ID="txtToDate" runat="server" style="display:none" /></td>
<td>Area</td><td><asp:DropDownList ID="cboArea" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblOwner" runat="server" Text="Owner" /></td><td><asp:TextBox ID="txtOwner" runat="server" /></td>
<td><asp:Label ID="lblArchitect" runat="server" Text="Architect" /></td><td><asp:TextBox ID="txtArchitect" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblProperty" runat="server" Text="Property" /></td><td colspan="3"><asp:TextBox ID="txtProperty" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblCasetype" runat="server" /></td><td><asp:Label ID="lblRevNo" runat="server" /></td></tr>
<tr><td colspan="4"><FarPoint:FpSpread ID="fpChallanDetails" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="4" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='4'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Budget Head&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Amount&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Challan ID&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr>
<tr><td>Total</td><td><asp:TextBox ID="txtTotal" runat="server" ReadOnly="true" /></td></tr>
</table>
<asp:HiddenField ID="hidTotal" runat="server" />
<asp:TextBox ID="hidAutoDCR" runat="server" style="display:none" />
<asp:TextBox ID="hidChallanID" runat="server" style="display:none" />
<asp:TextBox ID="hidBudget" runat="server" style="display:none" />
<asp:LinkButton ID="save" runat="server" OnClick="save_Click" style="display:none" Text="Save" />
<asp:LinkButton ID="Publish" runat="server" OnClick="Publish_Click" style="display:none" Text="Publish" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
