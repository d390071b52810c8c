Imports System.Web.UI.WebControls
Imports RALNETEC.BPAMS
Public Class ApplicantInfo
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Val reads only the leading number of the query value, so a missing or non-numeric
    ''' iProposalID gives 0 and "25x" gives 25; the Double result is then converted to Integer.
    ''' </summary>
    Public ReadOnly Property ProposalID() As Integer
        Get
            Return Val(Request.QueryString("iProposalID"))
        End Get
    End Property
    ''' <summary>
    ''' Parsed the same way as ProposalID; in Page_Load any value above 1 hides dvArcView.
    ''' </summary>
    Public ReadOnly Property mode() As Integer
        Get
            Return Val(Request.QueryString("mode"))
        End Get
    End Property
    ''' <summary>
    ''' Only the value 1 hides dvArcView; a missing value reads as 0 and changes nothing.
    ''' </summary>
    Public ReadOnly Property hideSave() As Integer
        Get
            Return Val(Request.QueryString("hideSave"))
        End Get
    End Property
    ''' <summary>
    ''' Returned as given; a missing value matches neither flow name in Page_Load, so the save
    ''' button stays shown.
    ''' </summary>
    Public ReadOnly Property FlowType() As String
        Get
            Return Request.QueryString("FlowType")
        End Get
    End Property
    ''' <summary>
    ''' Setup runs only on the first request, so postbacks keep what the user typed into
    ''' ApplicantControl instead of reloading it from the database.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
            If Not IsPostBack Then
                ' LCase makes the match case-insensitive, so "Plinth" or "OCCUPANCY" also hide the
                ' save controls.
                If LCase(FlowType) = "plinth" Or LCase(FlowType) = "occupancy" Then
                    btnSave.Visible = False
                    dvArcView.Visible = False
                Else
                    dvArcView.Visible = True
                    btnSave.Visible = True
                End If


                ' The session user ID is only a starting value; GetOwnerInfo replaces it with the
                ' proposal's ApplicantId.
                ApplicantControl.ArchitectID = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iUserMasterId)
                ' Clears the control and locks its inputs before GetOwnerInfo fills it from the
                ' stored record.
                ApplicantControl.SetOwnerInfo("", "", "", "", "", "", "0", "", "", 0, "", "")
                ApplicantControl.DisableAll = True
                ApplicantControl.ShowApplicant = "F"


                GetOwnerInfo()

                ' Each check below can only hide dvArcView, so it stays visible only when the flow
                ' allows it, the session role is in ApplicantIDs, mode is 1 or less and hideSave
                ' is not 1.
                If Not BPAMSCommon.checkIDAvailable(CStr(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iRoleId)), seConfigBPAMS.Config_Session.GetConfigValue("ApplicantIDs")) Then
                    dvArcView.Visible = False
                Else
                    If mode > 1 Then
                        dvArcView.Visible = False
                    End If
                End If

                If hideSave = 1 Then
                    dvArcView.Visible = False
                End If

            End If
        Catch ex As Exception
            ' Any failure during setup appears in lblerr rather than as an error page.
            lblerr.InnerText = ex.Message
        End Try
    End Sub
    Protected Sub lnkBtnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnkBtnSave.Click
        Try
            saveOwnerInfo()
        Catch ex As Exception
            lblerr.InnerText = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Loads the current proposal, copies the control's fields back using the same pairing
    ''' GetOwnerInfo reads (StatusOption to City), and calls Update. The success text is set only
    ''' after Update returns, so a failure leaves the exception message from lnkBtnSave_Click
    ''' instead. Writes always go to ProposalID, even when the form showed the parent proposal's
    ''' owner data.
    ''' </summary>
    Private Sub saveOwnerInfo()
        Dim oProjDetails As New B_ProjectDetails
        oProjDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, ProposalID, "TCDataSource")
        With oProjDetails
            .OwnerName = ApplicantControl.OwnerName
            .OwnerAddress = ApplicantControl.OwnerAddress
            .Owner_EmailId = ApplicantControl.OwnerEmailAddress
            .Owner_ContactNo = ApplicantControl.OwnerNumber
            .OwnerPincode = ApplicantControl.OwnerPinCode
            .City = ApplicantControl.StatusOption
            .DependentName = ApplicantControl.OwnerDependentName
            .Address1 = ApplicantControl.CorrespondanceAddr
            .Update()
            lblerr.InnerText = "Applicant information updated successfully."
        End With

    End Sub
    ''' <summary>
    ''' Chooses whose owner data to show. Case type 1 shows the proposal's own record. Other case
    ''' types show the parent's record when ParentProposalId is above 0, and otherwise reload the
    ''' proposal's own record.
    ''' </summary>
    Private Sub GetOwnerInfo()

        Dim oProjDetails As New B_ProjectDetails
        oProjDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, ProposalID, "TCDataSource")
        ' Replaces the session user ID that Page_Load placed on the control.
        ApplicantControl.ArchitectID = oProjDetails.ApplicantId
        'select parent proposal owner info
        If oProjDetails.CaseType <> 1 Then
            If oProjDetails.ParentProposalId > 0 Then
                Dim oParent As New B_ProjectDetails
                oParent.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, oProjDetails.ParentProposalId, "TCDataSource")
                With oParent
                    ApplicantControl.OwnerName = .OwnerName
                    ApplicantControl.OwnerAddress = .OwnerAddress
                    ApplicantControl.OwnerEmailAddress = .Owner_EmailId
                    ApplicantControl.OwnerNumber = .Owner_ContactNo
                    ApplicantControl.OwnerPinCode = .OwnerPincode
                    ApplicantControl.StatusOption = .City
                    ApplicantControl.OwnerDependentName = .DependentName
                    ApplicantControl.CorrespondanceAddr = .Address1
                End With
            Else
                ' get same detail
                oProjDetails = New B_ProjectDetails
                oProjDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, ProposalID, "TCDataSource")
                With oProjDetails
                    ApplicantControl.OwnerName = .OwnerName
                    ApplicantControl.OwnerAddress = .OwnerAddress
                    ApplicantControl.OwnerEmailAddress = .Owner_EmailId
                    ApplicantControl.OwnerNumber = .Owner_ContactNo
                    ApplicantControl.OwnerPinCode = .OwnerPincode
                    ApplicantControl.StatusOption = .City
                    ApplicantControl.OwnerDependentName = .DependentName
                    ApplicantControl.CorrespondanceAddr = .Address1
                End With
            End If
        Else
            With oProjDetails
                ApplicantControl.OwnerName = .OwnerName
                ApplicantControl.OwnerAddress = .OwnerAddress
                ApplicantControl.OwnerEmailAddress = .Owner_EmailId
                ApplicantControl.OwnerNumber = .Owner_ContactNo
                ApplicantControl.OwnerPinCode = .OwnerPincode
                ApplicantControl.StatusOption = .City
                ApplicantControl.OwnerDependentName = .DependentName
                ApplicantControl.CorrespondanceAddr = .Address1
            End With
        End If

        'Refference Architect
        Dim oConsult As New B_ConsultantDetails()

        With oConsult
            ' The consultant is looked up by the proposal ID of the current record, not the
            ' parent's.
            .GetConsultantDetailsById(oProjDetails.ProposalId)
            ' Both IDs must be positive; otherwise the control keeps its existing consultant
            ' values.
            If oConsult.ProposalId > 0 And oConsult.ConsultantId > 0 Then
                ApplicantControl.ConsultantID = oConsult.ConsultantId
                ' CStr converts Self_Selluse to the text form the control takes.
                ApplicantControl.IsThisForSelfUse = CStr(oProjDetails.Self_Selluse)
            End If
        End With


    End Sub
End Class
