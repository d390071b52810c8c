<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="CitizenSearch.aspx.vb" Inherits="BPAMS.Common.CitizenSearch" %>
<html>
<head id="Head1" runat="server"><title>Citizen Search</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function clkDownload(iType, sPath) {
    if (sPath != '') window.open(sPath, '_blank');
}
function clkFile(sPath) {
    if (sPath) window.open(sPath, '_blank');
}
function clkAttached(iProposalID, iType) {
    document.getElementById('hidProposalID').value = iProposalID;
    document.getElementById('hidType').value = iType;
    __doPostBack('Attached', '');
}
function clkDrawing(iProposalID) {
    if (document.getElementById('hidShowDrawingDownload').value == '') return;
    document.getElementById('hidProposalID').value = iProposalID;
    window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('DownloadDrawing');
}
</script>
</head>
<body>
<form id="frmSearchProposals" runat="server">
<img id="imgLogo" runat="server" alt="" />
<asp:Label ID="lblErr" runat="server" ForeColor="Red" />
<bdo Layout_Url="DataServices/CitizenSearch.xml" Data_Url="DataServices/Common.asmx/LoadCitizenSearch" Data_Method="Post"></bdo>
<asp:LinkButton ID="Attached" runat="server" style="display:none" />
<asp:HiddenField ID="hidProposalID" runat="server" /><asp:HiddenField ID="hidType" runat="server" />
<asp:HiddenField ID="hidFilePath" runat="server" /><asp:HiddenField ID="hidShowDrawingDownload" runat="server" />
<asp:HiddenField ID="hidBgColor" runat="server" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
</form>
</body>
</html>
