#Region "Imports Statements"
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports RALNETEC.BPAMS
Imports seConfigBPAMS.Web.Config
Imports seConfigBPAMS.Config_Session
#End Region

Partial Class Postpone
    Inherits System.Web.UI.Page

#Region "Page Properties"

    ''' <summary>
    ''' Reads the "iActionId" query-string value and converts it implicitly to Integer, so
    ''' non-numeric text fails the conversion; both event handlers load their records by this id.
    ''' </summary>
    Public ReadOnly Property ActionId() As Integer
        Get
            Return Request.QueryString("iActionId")
        End Get
    End Property


    Public ReadOnly Property iVal() As Integer
        Get
            ' The value is not used on this page except to be handed back to the opener window by
            ' CloseWindowWithParentRelaod.
            Return Request.QueryString("iVal")
        End Get
    End Property

    Public ReadOnly Property FlowId() As Integer
        Get
            ' Save_Click loads the message flow by this id to store the postponement remarks.
            Return Request.QueryString("FlowId")
        End Get
    End Property

#End Region

#Region "Page Events"

    ''' <summary>
    ''' On the first request, fills the read-only labels from the project details for the action and
    ''' pre-fills the date from the action item's start date; postbacks skip this and keep the
    ''' posted values.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Call IniPage(Me.Page, "")
        seTB.AccessRight = AccessRights
        seTB.ImagePath = ImagePath() & "icons"
        Dim ojb As New fnCommon
        Dim objActionItem As New CSMsgFLow.VMsgActionItem
        Dim dt As New DataTable
        If Not IsPostBack Then

            lblArchitectText.Text = "Applicant"

            ' The toolbar's first item is relabelled as the save action and the second is hidden.
            seTB.Items(0).Text = "Save"
            seTB.Items(1).Visible = False

            Dim objSPDetails As New B_ProjectDetails
            objSPDetails.GetDetailByActionId(ActionId)
            Dim objExpert As HRMS.Expert
            With objSPDetails

                hidProposalDate.Value = fnCommon.convertdate(objSPDetails.ProposalDate)

                objExpert = New HRMS.Expert
                objExpert = objExpert.GetExpertByID(.ApplicantId, "DataSource")
                lblSiteAddress.Text = BPAMSCommon.getPropoertyAddress(.ProposalId)
                ' Any "$" in the stored name is shown as a space.
                If Not objExpert Is Nothing Then lblArchitectName.Text = Replace(objExpert.Name, "$", " ")

                lblSiteNo.Text = .FileNo
            End With
            If Not objExpert Is Nothing Then
                If objExpert.Mobile <> "" Then lblMobileNo.Text = objExpert.Mobile
            End If

            objActionItem = objActionItem.GetActionItemById(ActionId, 0, 0)
            If Not objActionItem Is Nothing Then
                txtDate.Text = fnCommon.convertdate(objActionItem.StartDate)
                ' hidDate mirrors txtDate because Save_Click reads the new date from hidDate, not
                ' from the text box.
                hidDate.Value = fnCommon.convertdate(objActionItem.StartDate)
            End If


        End If

    End Sub

    ''' <summary>
    ''' Saves in a fixed order: the action item gets the new start date and Postponed status, the
    ''' flow gets the remarks, a pending site-visit record is saved, then the popup closes and
    ''' reloads its opener.
    ''' </summary>
    Protected Sub Save_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim objSPDetails As New B_ProjectDetails

        Dim objExpert As New HRMS.Expert
        Dim dt As New DataTable

        objSPDetails.GetDetailByActionId(ActionId)

        Dim objFlow As New CSWorkFlow.VMsgFlow
        Dim objTarget As New CSWorkFlow.VMsgFlowTarget


        Dim objActionItem As New CSMsgFLow.VMsgActionItem
        objActionItem = objActionItem.GetActionItemById(Val(ActionId), 0, 0)
        If Not objActionItem Is Nothing Then
            With objActionItem
                .StartDate = fnCommon.convertdate(hidDate.Value)
                .ActionStatus = CSMsgFLow.VMsgActionItem.Action_Status.Postponed
                .Update()
            End With
        End If

        Dim objMsgFlow As New CSWorkFlow.VMsgFlow(Me.FlowId)
        With objMsgFlow
            ' Reason and free text are joined with "#", so reason "Rain" with remarks "road
            ' blocked" is stored as "Rain#road blocked".
            .Remarks = cboReasonForPostponement.SelectedValue + "#" + txtRemarks.Text
            .Update()
        End With

        Dim objProjectSiteVisits As New B_ProjectSiteVisits
        ' If no action item was found, the site visit keeps its default ActionId.
        If Not objActionItem Is Nothing Then objProjectSiteVisits.ActionId = objActionItem.LeafID
        If hidDate.Value.Trim() <> "" Then
            ' A blank date or one whose year is 1900 leaves DueDate unset.
            If (CDate(fnCommon.convertdate(hidDate.Value)).Year <> 1900) Then
                objProjectSiteVisits.DueDate = fnCommon.convertdate(hidDate.Value)
            End If

        End If
        objProjectSiteVisits.Status = B_ProjectSiteVisits.enStatus.Pending
        objProjectSiteVisits.ProposalID = objSPDetails.ProposalId
        objProjectSiteVisits.Save()
        ' The due date is sent as month, two-digit day and four-digit year, separated by slashes.
        CloseWindowWithParentRelaod(Me.Page, objProjectSiteVisits.DueDate.ToString("M/dd/yyyy"))

    End Sub

    Protected Sub SendSMS_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#End Region

#Region "Page Methods"


    ''' <summary>
    ''' Registered as a startup script under the key "End", so the opener's ReloadAfterPostpone runs
    ''' with the date and iVal before the popup closes itself.
    ''' </summary>
    Private Sub CloseWindowWithParentRelaod(ByVal pobjPage As System.Web.UI.Page, ByVal sDate As String)
        Dim sVal As String = "<script language=javascript>"
        sVal &= vbCrLf & "window.opener.ReloadAfterPostpone('" & sDate & "','" & iVal & "');" & vbCrLf
        sVal &= vbCrLf & "window.close();" & vbCrLf & "</script>"
        pobjPage.RegisterStartupScript("End", sVal)
    End Sub
#End Region


End Class
