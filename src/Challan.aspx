<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Challan.aspx.vb" Inherits="BPAMS.Common.Challan" %>
<html>
<head runat="server"><title>Challan</title>
<script type="text/javascript">
function el(id) { return document.getElementById(id); }
function TotalAmount() {
    var t = 0, inputs = document.getElementsByTagName('input');
    for (var i = 0; i < inputs.length; i++) {
        if (/^fpPaymentDetails\$r\d+c5$/.test(inputs[i].name)) t += parseFloat(inputs[i].value) || 0;
    }
    t -= parseFloat(el('txtPrevPaidAmount').value) || 0;
    el('txtTotalOfficerCharges').value = t; el('hidTotalOfficerCharges').value = t;
}
function SaveChallan() { TotalAmount(); __doPostBack('save', ''); }
function Finalize() {
    location.href = 'challan_Finalization.aspx?iChallanId=' + el('hidChallanId').value + '&iID=<%= Request.QueryString("iID") %>&iVal=1&challantype=<%= Request.QueryString("challantype") %>';
}
function PublishChallan() { TotalAmount(); if (confirm('Publish the challan? It can not be changed afterwards.')) __doPostBack('Publish', ''); }
</script>
</head>
<body>
<form id="frmChallan" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager2" runat="server" />
<table width="100%">
<tr id="trsetb1" runat="server"><td colspan="4">
<ralnetec:ToolBar ID="seTB" runat="server">
<ralnetec:ButtonItem ID="btnSave" runat="server" Text="Save" Icons="save.gif" OnClickCall="javascript:SaveChallan()" />
<ralnetec:ButtonItem ID="ButtonItem1" runat="server" Text="Publish" Icons="publish.gif" OnClickCall="javascript:PublishChallan()" />
</ralnetec:ToolBar></td></tr>
<tr id="trsetb2" runat="server"><td colspan="4"><asp:Label ID="lblError" runat="server" ForeColor="Red" /></td></tr>
<tr id="trChallanType" runat="server" visible="false"><td id="tdMemo1" runat="server">Challan</td><td id="tdMemo2" runat="server"><asp:DropDownList ID="cboChallanDetails" runat="server" /></td></tr>
<tr><td colspan="4"><radA:AjaxLoadingPanel ID="AjaxLoadingPanel1" runat="server"><asp:Image ID="Image2" runat="server" ImageUrl="images/loading.gif" /></radA:AjaxLoadingPanel><asp:Image ID="Image1" runat="server" ImageUrl="images/1x1.gif" /></td></tr>
<tr><td><asp:Label ID="lblFileName" runat="server" /></td><td><asp:Label ID="lblVpno" runat="server" /></td>
<td><asp:Label ID="lblPaymentDate" runat="server" Text="Challan Date" /></td><td><asp:TextBox ID="txtPaymentDate" runat="server" /><img id="imgPaymentDate" runat="server" src="images/calendar.gif" alt="" /></td></tr>
<tr><td>Owner</td><td><asp:Label ID="lblOwner" runat="server" /></td><td>Architect</td><td><asp:Label ID="lblArchitect" runat="server" /></td></tr>
<tr><td>Property</td><td colspan="3"><asp:Label ID="lblpropertyAdd" runat="server" /></td></tr>
<tr><td colspan="4"><FarPoint:FpSpread ID="fpPaymentDetails" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="7" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='7'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Sr. No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Budget Head&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Amount by System&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Head ID&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Previous Amount&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Amount by Authority&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='6'&gt;&lt;Data type='System.String'&gt;Formula&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread></td></tr>
<tr><td id="tdTotalSystemCharges" runat="server"><asp:Label ID="lblSystemAmount" runat="server" Text="Total Amount By System" /></td><td><asp:TextBox ID="txtTotalSystemCharges" runat="server" ReadOnly="true" /></td>
<td><asp:Label ID="LblAutorityAmount" runat="server" Text="Total Amount By Authority" /></td><td><asp:TextBox ID="txtTotalOfficerCharges" runat="server" /></td></tr>
<tr><td colspan="4"><a id="lnkFinalize" href="javascript:void(0)" onclick="Finalize();return false;">Total and finalize</a></td></tr>
<tr id="trALT" runat="server"><td><asp:Label ID="lblPrevAmount" runat="server" Text="Previous Paid Amount" /></td><td><asp:TextBox ID="txtPrevPaidAmount" runat="server" /></td><td></td><td></td></tr>
</table>
<asp:Panel ID="pnlRecptDetails" runat="server">
<table><tr id="tr1" runat="server"><td>Previous Receipt No.</td><td><asp:TextBox ID="txtPrevReciptNo" runat="server" /></td>
<td>Previous Payment Date</td><td><asp:TextBox ID="txtPrevPaymentDate" runat="server" /></td></tr></table>
</asp:Panel>
<asp:TextBox ID="hidPrevData" runat="server" style="display:none" />
<asp:LinkButton ID="save" runat="server" style="display:none" Text="Save" />
<asp:LinkButton ID="Publish" runat="server" style="display:none" Text="Publish" />
<input type="hidden" id="hidChallanId" runat="server" />
<asp:TextBox ID="hiDate1" runat="server" style="display:none" />
<asp:TextBox ID="hidTotalOfficerCharges" runat="server" style="display:none" />
<asp:TextBox ID="hidSavedStatus" runat="server" style="display:none" />
<asp:HiddenField ID="hidTodaydate" runat="server" />
<asp:HiddenField ID="hidRcptStatus" runat="server" />
</form>
</body>
</html>
