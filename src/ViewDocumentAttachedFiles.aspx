<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ViewDocumentAttachedFiles.aspx.vb" Inherits="BPAMS.Common.ViewDocumentAttachedFiles" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="footer" Src="footer.ascx" %>
<html>
<head id="Head1" runat="server"><title>Attached Documents</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function clkOpen(sPath) { window.open(document.getElementById('<%= hidUplaodPath.ClientID %>').value + sPath.replace(/\\/g, '/')); }
</script>
</head>
<body>
<form id="form1" runat="server">
<uc:header ID="Header1" runat="server" />
<div id="frmValue" runat="server">
<bdo Layout_Url="../DataServices/ViewAttachment.xml" Data_Url="../DataServices/ViewAttachment.asmx/GetAttachmentsList" Data_Method="Post"
 Data_Param_iProposalID="<%= hidPropopsalID.Value %>" Data_Param_ListType="<%= hidisDoc.Value %>" Data_Param_iReferenceId="<%= hidReferenceId.Value %>"
 Data_Param_sCaseType="<%= hidCaseType.Value %>" Data_Param_iDocumentType="1" Data_Param_iDepartmentID="<%= hidDepartmentID.Value %>"
 Data_Param_iRecType="<%= hidRecType.Value %>" Data_Param_iRecSubType="<%= hidRecSubType.Value %>" Data_Param_iVersionId="<%= hidVersionId.Value %>"
 Data_Param_iObjectionType="<%= hidObjectionType.Value %>" Data_Param_iConditionID="<%= hidConditionID.Value %>" Data_Param_iCategoryType="<%= hidCategoryTypeID.Value %>"></bdo>
</div>
<asp:Label ID="lblSiteVisit" runat="server" Text="Site Visit" />
<asp:HiddenField ID="hidPropopsalID" runat="server" />
<asp:HiddenField ID="hidReferenceId" runat="server" />
<asp:HiddenField ID="hidisDoc" runat="server" />
<asp:HiddenField ID="hidDepartmentID" runat="server" />
<asp:HiddenField ID="hidCaseType" runat="server" />
<asp:HiddenField ID="hidUplaodPath" runat="server" />
<asp:HiddenField ID="hidRecType" runat="server" />
<asp:HiddenField ID="hidRecSubType" runat="server" />
<asp:HiddenField ID="hidMandatoryDocuments" runat="server" />
<asp:HiddenField ID="hidSessValueChk" runat="server" />
<asp:HiddenField ID="hidIsNOCDocRequired" runat="server" />
<asp:HiddenField ID="hidIsAffidDocRequired" runat="server" />
<asp:HiddenField ID="hidDefaultDocProcessId" runat="server" />
<asp:HiddenField ID="hidObjectionType" runat="server" />
<asp:HiddenField ID="hidVersionId" runat="server" />
<asp:HiddenField ID="hidConditionID" runat="server" />
<asp:HiddenField ID="hidCategoryTypeID" runat="server" />
<asp:HiddenField ID="hidIsAdditionalDocRequired" runat="server" />
<asp:HiddenField ID="hidHeaderName" runat="server" />
<uc:footer ID="Footer1" runat="server" />
</form>
</body>
</html>
