<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="DCR_Person_Security_List.aspx.vb" Inherits="BPAMS.Common.DCR_Person_Security_List" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head runat="server"><title>DCR Operators</title>
<script type="text/javascript">
function ajaxRequest(sArg) { __doPostBack('<%= RadAjaxManager1.UniqueID %>', sArg); }
function clkActive(iId) { document.getElementById('<%= hidId.ClientID %>').value = iId; ajaxRequest('clkActive'); }
function clkDeactivate(iId) { document.getElementById('<%= hidId.ClientID %>').value = iId; ajaxRequest('clkDeactivate'); }
</script>
</head>
<body>
<form id="form1" runat="server">
<uc:header ID="Header1" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<ralnetec:CaptionBar ID="Captionbar2" runat="server" Text="DCR Operators" />
<table><tr id="trAdmin" runat="server"><td>
<FarPoint:FpSpread ID="fpDCRPersonList" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;Action&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Name&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Mobile No.&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Location&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;E-Mail Id&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Pin Code&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets></FarPoint:FpSpread>
</td></tr></table>
<asp:HiddenField ID="hidId" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
