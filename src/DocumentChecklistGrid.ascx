<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="DocumentChecklistGrid.ascx.vb" Inherits="BPAMS.Common.DocumentChecklistGrid" %>
<script type="text/javascript">
function clkDocDownload(sFileName, sPath) {
    document.getElementById('<%= hidDocAttachRowID.ClientID %>').value = sFileName;
    document.getElementById('<%= hidDocAttachFilePath.ClientID %>').value = sPath;
    __doPostBack('<%= DocAttachedM.UniqueID %>', '');
}
function clkOpen(sPath, sFileName) { clkDocDownload(sFileName, sPath); }
</script>
<bdo Layout_Url="../DataServices/ViewAttachment.xml" Data_Url="../DataServices/ViewAttachment.asmx/GetAttachmentsList" Data_Method="Post"
 Data_Param_iProposalID="<%= ProposalID %>" Data_Param_ListType="1" Data_Param_iReferenceId="0" Data_Param_sCaseType="" Data_Param_iDocumentType="1"
 Data_Param_iDepartmentID="<%= DepartmentID %>" Data_Param_iRecType="" Data_Param_iRecSubType="" Data_Param_iVersionId="" Data_Param_iObjectionType=""
 Data_Param_iConditionID="" Data_Param_iCategoryType=""></bdo>
<asp:HiddenField ID="hidDocAttachRowID" runat="server" />
<asp:HiddenField ID="hidDocAttachFilePath" runat="server" />
<asp:LinkButton ID="DocAttachedM" runat="server" Style="display:none" />
