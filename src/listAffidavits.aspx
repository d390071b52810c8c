<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="listAffidavits.aspx.vb" Inherits="BPAMS.Common.listAffidavits" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head id="Head1" runat="server"><title>Affidavits</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
</head>
<body>
<form id="frmDRCAlist" runat="server">
<uc:header ID="Header1" runat="server" />
<asp:Label ID="lblerror" runat="server" />
<radA:RadTabStrip ID="RadTabStrip1" runat="server" MultiPageID="RadMultiPage1">
<Tabs>
<radA:Tab ID="Tab3" runat="server" Text="Pending List" PageViewID="PageNEW" />
<radA:Tab ID="Tab1" runat="server" Text="Completed List" PageViewID="PageView1" />
<radA:Tab ID="Tab2" runat="server" Text="Returned List" PageViewID="PageView2" />
<radA:Tab ID="Tab4" runat="server" Text="Blocked List" PageViewID="PageView4" />
</Tabs>
</radA:RadTabStrip>
<radA:RadMultiPage ID="RadMultiPage1" runat="server">
<radA:PageView ID="PageNEW" runat="server">
<asp:Label ID="lblUnderReview" runat="server" />
<bdo Layout_Url="../DataServices/Affidavits.xml" Data_Url="../DataServices/WS_Affidavits.asmx/GetListAffidavits" Data_Method="Post" Data_Param_SessionId="<%= hidSessionId.Value %>" Data_Param_sStatus="1"></bdo>
</radA:PageView>
<radA:PageView ID="PageView1" runat="server">
<bdo Layout_Url="../DataServices/Affidavits.xml" Data_Url="../DataServices/WS_Affidavits.asmx/GetListAffidavits" Data_Method="Post" Data_Param_SessionId="<%= hidSessionId.Value %>" Data_Param_sStatus="4"></bdo>
</radA:PageView>
<radA:PageView ID="PageView2" runat="server">
<asp:Label ID="lblObjectionSent" runat="server" />
<bdo Layout_Url="../DataServices/Affidavits.xml" Data_Url="../DataServices/WS_Affidavits.asmx/GetListAffidavits" Data_Method="Post" Data_Param_SessionId="<%= hidSessionId.Value %>" Data_Param_sStatus="2"></bdo>
</radA:PageView>
<radA:PageView ID="PageView4" runat="server">
<bdo Layout_Url="../DataServices/BlockedArchitects.xml" Data_Url="../DataServices/WS_Affidavits.asmx/GetListAffidavits" Data_Method="Post" Data_Param_SessionId="<%= hidSessionId.Value %>" Data_Param_sStatus="3"></bdo>
</radA:PageView>
</radA:RadMultiPage>
<asp:HiddenField ID="hidSessionId" runat="server" />
<asp:HiddenField ID="hidModule" runat="server" />
<asp:HiddenField ID="hidMode" runat="server" />
<asp:HiddenField ID="hidStatus" runat="server" />
<asp:HiddenField ID="hidiDesignationID" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<uc:footer ID="Footer1" runat="server" />
<script type="text/javascript">
function clkAffidavit(iProposalID) { var iStatus = document.getElementById('<%= hidiDesignationID.ClientID %>').value == '1' ? 4 : 1; window.open('AddAffidavits.aspx?iProposalID=' + iProposalID + '&iStatus=' + iStatus, '_self'); }
</script>
</form>
</body>
</html>
