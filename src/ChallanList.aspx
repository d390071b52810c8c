<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ChallanList.aspx.vb" Inherits="BPAMS.Common.ChallanList" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head id="Head1" runat="server"><title>Challans</title>
<script type="text/javascript">
function qs(name) { var m = new RegExp('[?&]' + name + '=([^&]*)', 'i').exec(location.search); return m ? m[1] : ''; }
function EditChallan(iProposalId, iChallanId, sChallanType, sPlotDetails, sType) {
    location.href = 'mainPage.aspx?iID=' + iProposalId + '&iMsgID=' + qs('iMsgID') + '&iChallanID=' + iChallanId + '&iVal=1&challantype=' + sChallanType + '&sType=' + sType;
}
function CreateChallan() {
    location.href = 'mainPage.aspx?iID=' + qs('iProposalID') + '&iMsgID=' + qs('iMsgID') + '&iChallanID=0&iVal=0&challantype=' + document.getElementById('hidChallanType').value + '&sType=' + qs('sType');
}
function clkBack() { location.href = document.getElementById('hidPath').value; }
</script>
</head>
<body>
<form id="frmChallanSelection" runat="server">
<uc:header ID="Header1" runat="server" />
<ralnetec:ToolBar ID="seTB" runat="server">
<ralnetec:ButtonItem ID="btnCreate" runat="server" Text="Create Challan" Icons="new.gif" OnClickCall="javascript:CreateChallan()" />
<ralnetec:ButtonItem ID="btnBack" runat="server" Text="Back" Icons="back.gif" OnClickCall="javascript:clkBack()" />
</ralnetec:ToolBar>
<FarPoint:FpSpread ID="fpChallanList" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Challan Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Challan No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Payment Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Amount&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Challan Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
<asp:TextBox ID="hidDraftCountScrutiny" runat="server" style="display:none" />
<asp:TextBox ID="hidDraftCountradaroda" runat="server" style="display:none" />
<asp:TextBox ID="hidPath" runat="server" style="display:none" />
<asp:HiddenField ID="hidBack" runat="server" />
<asp:HiddenField ID="hidChallanType" runat="server" />
<asp:HiddenField ID="hidUsePage" runat="server" />
<asp:HiddenField ID="hidUnPaidChallan" runat="server" />
<asp:HiddenField ID="hidALLARELOrgCheck" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
