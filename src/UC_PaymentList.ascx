<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="UC_PaymentList.ascx.vb" Inherits="BPAMS.Common.UC_PaymentList" %>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function OpenChallan(Row) { window.open('PaymentRecipt.aspx?iID=' + Row.ProposalID + '&ChallanID=' + Row.ChallanID + '&iVal=0', 'Payment'); }
function ChallanAction(Row) { OpenChallan(Row); }
</script>
<bdo Layout_Url="<%= HidLPageXMLPath.Value %>" Data_Url="<%= HidLPageWSPath.Value %>/GetPaymentList" Data_Method="Post"
 Data_Param_Proposalid="<%= hidProposalid.Value %>" Data_Param_isEditChallanRequired="<%= isEditChallanRequired.Value %>"></bdo>
<asp:HiddenField ID="HidLPageXMLPath" runat="server" />
<asp:HiddenField ID="HidLPageWSPath" runat="server" />
<asp:HiddenField ID="hidProposalid" runat="server" />
<asp:HiddenField ID="hidDemandNotePath" runat="server" />
<asp:HiddenField ID="hidRecieptPath" runat="server" />
<asp:HiddenField ID="isEditChallanRequired" runat="server" />
<asp:HiddenField ID="HidChallanUnPaid" runat="server" />
<asp:HiddenField ID="HidPayNowLink" runat="server" />
<asp:HiddenField ID="HidDsgID" runat="server" />
<asp:HiddenField ID="HiArchitectID" runat="server" />
<asp:HiddenField ID="HidAdditionalAssistantEngineer" runat="server" />
<asp:HiddenField ID="HidiDesignationID" runat="server" />
