<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ApplicationFrm.aspx.vb" Inherits="BPAMS.Common.ApplicationFrm" %>
<%@ Register TagPrefix="uc" TagName="UC_Toolbar" Src="UC_Toolbar.ascx" %>
<%@ Register TagPrefix="uc" TagName="UC_PaymentList" Src="UC_PaymentList.ascx" %>
<html>
<head id="Head1" runat="server"><title>Application Form</title>
<script type="text/javascript">
function ShowTab(sId) {
    var divs = document.getElementsByTagName('div');
    for (var i = 0; i < divs.length; i++) if (divs[i].getAttribute('data-tab')) divs[i].style.display = divs[i].getAttribute('data-tab') == sId ? '' : 'none';
    return false;
}
</script>
</head>
<body>
<form id="form1" runat="server">
<div id="dvApprovalTimeLimit" runat="server"><asp:Label ID="lblApprovalTimeLimit" runat="server" /></div>
<div id="dvToolbar" runat="server"><uc:UC_Toolbar ID="ToolbarControl" runat="server" /></div>
<div id="dvFileInfo" runat="server">
File No.: <span id="lblFileNo" runat="server"></span> Date: <span id="lblProposalDt" runat="server"></span>
Applicant: <span id="lblApplicant" runat="server"></span> <span id="lblScrutiny" runat="server">Scrutiny:</span> <span id="lblStatus" runat="server"></span>
</div>
<ul>
<li><a href="#" onclick="return ShowTab('Project');">Proposal</a></li>
<li><a id="liApplicantInfo" runat="server" href="#" onclick="return ShowTab('Applicant');">Applicant</a></li>
<li id="tabPlotDetails" runat="server"><a id="liPlotDetails" runat="server" href="#" onclick="return ShowTab('Plot');">Plot Details</a></li>
<li id="tabAreaDetails" runat="server"><a id="liAreaDetails" runat="server" href="#" onclick="return ShowTab('Area');">Land Details</a></li>
<li><a id="liBuildingDetails" runat="server" href="#" onclick="return ShowTab('Building');">Building Details</a></li>
<li><a id="liDocuments" runat="server" href="#" onclick="return ShowTab('Documents');">Documents</a></li>
<li><a id="liDrawings" runat="server" href="#" onclick="return ShowTab('Drawings');">Drawings</a></li>
<li id="tabpaymentDetails" runat="server"><a id="liPaymentDetails" runat="server" href="#" onclick="return ShowTab('Payment');">Payment Details</a></li>
<li><a id="liProposalFlow" runat="server" href="#" onclick="return ShowTab('Flow');">Proposal Flow</a></li>
<li><a id="liUsersRemark" runat="server" href="#" onclick="return ShowTab('Remark');">Remarks</a></li>
</ul>
<div data-tab="Project"><iframe id="ifrmProjectInfo" runat="server" width="100%" height="500" frameborder="0"></iframe></div>
<div data-tab="Applicant" style="display:none"><iframe id="ifrmApplicantInfo" runat="server" width="100%" height="500" frameborder="0"></iframe></div>
<div data-tab="Plot" style="display:none"><iframe id="IfrmPlotDetails" runat="server" width="100%" height="500" frameborder="0"></iframe></div>
<div data-tab="Area" style="display:none"><iframe id="ifrmAreaDetails" runat="server" width="100%" height="500" frameborder="0"></iframe></div>
<div data-tab="Building" style="display:none"><iframe id="ifrmBuildingDetails" runat="server" width="100%" height="500" frameborder="0"></iframe></div>
<div data-tab="Documents" style="display:none"><iframe id="ifrmDocuments" runat="server" width="100%" height="500" frameborder="0"></iframe></div>
<div data-tab="Drawings" style="display:none"><iframe id="ifrmDrawings" runat="server" width="100%" height="500" frameborder="0"></iframe></div>
<div data-tab="Payment" style="display:none"><div id="PaymentDetails" runat="server"><uc:UC_PaymentList ID="ucPaymentList" runat="server" /></div></div>
<div data-tab="Flow" style="display:none"><iframe id="ifrmProposalFlow" runat="server" width="100%" height="500" frameborder="0"></iframe></div>
<div data-tab="Remark" style="display:none"><div id="UsersRemark" runat="server"><iframe id="IframeUsersRemark" runat="server" width="100%" height="500" frameborder="0"></iframe></div></div>
<asp:HiddenField ID="hidCaseType" runat="server" />
<asp:HiddenField ID="hidArcId" runat="server" />
<asp:HiddenField ID="hidCleintProposalPath" runat="server" />
<asp:HiddenField ID="hidClientPathPlotDetails" runat="server" />
<asp:HiddenField ID="hidClientPathLandAreaDetails" runat="server" />
<asp:HiddenField ID="hdnProposal" runat="server" />
<asp:HiddenField ID="HdnArchDsgId" runat="server" />
</form>
</body>
</html>
