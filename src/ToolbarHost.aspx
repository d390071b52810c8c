<%@ Page Language="vb" AutoEventWireup="true" %>
<%@ Register TagPrefix="uc" TagName="UC_Toolbar" Src="UC_Toolbar.ascx" %>
<%@ Import Namespace="Microsoft.VisualBasic" %>
<%-- Test host of UC_Toolbar (issue 15) standing in for ApplicationFrm, which embeds the toolbar the same way
     (ToolbarControl, Toolbar.xml of the organisation, lblFileNo and lblStatus); QS iID (message) and mode. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If Not IsPostBack Then
            Dim objBProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails
            objBProjectDetails.GetDetailById(2, Val(Request.QueryString("iID")))
            ToolbarControl.sPath = seConfigBPAMS.Config_Session.ORGConfigPhysicalPath() & "\" & "Toolbar.xml"
            ToolbarControl.mode = Val(Request.QueryString("mode"))
            ToolbarControl.MessageID = Val(Request.QueryString("iID"))
            ToolbarControl.ProposalId = objBProjectDetails.ProposalId
            ToolbarControl.FlowId = CSMsgFLow.VMsgDocument.GetMaxFlowID(Val(Request.QueryString("iID")))
            ToolbarControl.Casetype = objBProjectDetails.CaseType
            ToolbarControl.iVal = Val(Request.QueryString("iVal"))
            lblFileNo.InnerText = If(Trim(objBProjectDetails.FileNo) = "", objBProjectDetails.TempNo, objBProjectDetails.FileNo)
        End If
    End Sub
</script>
<html><head><title>Proposal</title></head><body><form id="form1" runat="server">
<span id="lblFileNo" runat="server"></span> <span id="lblStatus" runat="server"></span>
<uc:UC_Toolbar ID="ToolbarControl" runat="server" />
</form></body></html>
