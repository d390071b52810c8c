<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="NewAttachFile.aspx.vb" Inherits="BPAMS.Common.NewAttachFile" %>
<html>
<head runat="server"><title>Attach Files</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function clkSave(sGridXml) {
    document.getElementById('<%= hidTreeGridXML.ClientID %>').value = sGridXml;
    __doPostBack('<%= lnkBtnSave.UniqueID %>', '');
}
</script>
</head>
<body>
<form id="form1" runat="server">
<bdo Layout_Url="../DataServices/NewAttachFile.xml" Data_Url="../DataServices/Common.asmx/LoadAttachedFiles" Data_Method="Post"
 Data_Param_sMessageID="<%= hidMessageID.Value %>" Data_Param_sRecordType="<%= hidRecordType.Value %>" Data_Param_sRecordSubType="<%= hidRecordSubType.Value %>"
 Data_Param_sNotesheetRemarkID="<%= hidNotesheetRemarkID.Value %>"></bdo>
<asp:HiddenField ID="hidTreeGridXML" runat="server" />
<input type="hidden" id="hidMessageID" runat="server" />
<input type="hidden" id="hidNotesheetRemarkID" runat="server" />
<input type="hidden" id="hidRecordType" runat="server" />
<input type="hidden" id="hidRecordSubType" runat="server" />
<asp:LinkButton ID="lnkBtnSave" runat="server" Text="Save" />
</form>
</body>
</html>
