<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AddResources.aspx.vb" Inherits="BPAMS.Common.AddResources" %>
<html>
<head runat="server"><title>Conditions</title>
</head>
<body>
<form id="frmResourceList" runat="server">
<ralnetec:ToolBar ID="setb" runat="server">
<ralnetec:ButtonItem ID="btnSave" runat="server" Text="Save" OnClickCall="ajax('save1')" />
<ralnetec:ButtonItem ID="btnAdd" runat="server" Text="Add" OnClickCall="clkAdd()" />
<ralnetec:ButtonItem ID="btnClose" runat="server" Text="Close" OnClickCall="window.close()" />
<ralnetec:ButtonItem ID="ButtonItem1" runat="server" Text="Back" OnClickCall="clkBack()" />
</ralnetec:ToolBar>
<asp:Label ID="lblerror" runat="server" />
<table width="100%"><tr>
<td valign="top" width="40%">
<radA:RadAjaxPanel ID="RadAjaxPanel1" runat="server">
<radA:RadTreeView ID="RTView" runat="server" CheckBoxes="True" />
</radA:RadAjaxPanel>
<a href="javascript:clkAdd()">Add selected</a> <a href="javascript:ajax('ApprovedIOD')">Approve IOD</a>
</td>
<td valign="top">
<FarPoint:FpSpread ID="fpSelectedResources" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Delete&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Condition&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Condition ID&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Heading Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Condition Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Sr. No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
</td>
</tr></table>
<asp:TextBox ID="txthidSelResID" runat="server" style="display:none" />
<asp:TextBox ID="hidResFlag" runat="server" style="display:none" />
<asp:TextBox ID="hidAdd" runat="server" style="display:none" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<radA:AjaxLoadingPanel ID="AjaxLoadingPanel1" runat="server"><asp:Image ID="Image1" runat="server" AlternateText="Loading..." /></radA:AjaxLoadingPanel>
<asp:TextBox ID="hideIval" runat="server" style="display:none" />
<asp:TextBox ID="hideClientPath" runat="server" style="display:none" />
<asp:LinkButton ID="save1" runat="server" Text="" />
<script type="text/javascript">
function ajax(a) { window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest(a); }
// The ticked conditions of the tree, as "$id$id$", move into the spread.
function clkAdd() {
    var s = '$', boxes = document.getElementById('<%= RTView.ClientID %>').getElementsByTagName('input');
    for (var i = 0; i < boxes.length; i++) if (boxes[i].type == 'checkbox' && boxes[i].checked) s += boxes[i].parentNode.getAttribute('data-value') + '$';
    document.getElementById('<%= txthidSelResID.ClientID %>').value = s;
    ajax('AddResources');
}
function clkBack() { location.href = document.getElementById('<%= hideClientPath.ClientID %>').value; }
function winReload() { location.reload(); }
</script>
</form>
</body>
</html>
