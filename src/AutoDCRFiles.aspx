<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AutoDCRFiles.aspx.vb" Inherits="BPAMS.Common.AutoDCRFiles" %>
<html>
<head id="Head1" runat="server"><title>AutoDCR Files</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function clkAttached(sPath, sName) {
    document.getElementById('<%= hidFilePath.ClientID %>').value = sPath;
    document.getElementById('<%= hidFileName.ClientID %>').value = sName;
    __doPostBack('<%= Attached.UniqueID %>', '');
}
function ShowLabel() { document.getElementById('<%= lblerror.ClientID %>').innerHTML = 'File not found.'; }
</script>
</head>
<body>
<form id="frmAutoDCRFiles" runat="server">
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:Label ID="lblerror" runat="server" ForeColor="Red" />
<bdo Layout_Url="DataServices/AutoDCRFiles.xml" Data_Url="DataServices/AutoDCR.asmx/GetAutoDCRDetails" Data_Method="Post"
    Data_Param_MessageID="<%= hidMsgID.Value %>" Data_Param_iProposalID="<%= hidProposalID.Value %>"
    Data_Param_DwgSubStatus="<%= hidDwgSubStatus1.Value %>" Data_Param_noChkExtention="<%= hidchkExtention.Value %>"></bdo>
<asp:LinkButton ID="Attached" runat="server" style="display:none" />
<asp:HiddenField ID="hidProposalID" runat="server" />
<asp:HiddenField ID="hidMsgID" runat="server" />
<asp:HiddenField ID="hidFilePath" runat="server" />
<asp:HiddenField ID="hidFileName" runat="server" />
<asp:HiddenField ID="hidDwgSubStatus1" runat="server" />
<asp:HiddenField ID="hidPageHeader" runat="server" />
<asp:HiddenField ID="hidchkExtention" runat="server" />
</form>
</body>
</html>
