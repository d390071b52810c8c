<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="UC_PaymentList.ascx.vb" Inherits="BPAMS.Common.UC_PaymentList" %>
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
