Imports clsEnums = RALNETEC.BPAMS.clsEnums
Imports System.Data
Imports RALNETEC.BPAMS
Imports RALNETEC.BPAMS.clsEnums
Imports RALNETEC.DataAccess
Imports CSMsgFLow
Imports CSWorkFlow
Imports System.Windows.Forms
Imports seConfigBPAMS
Imports seConfigBPAMS.XMLRead
Imports seConfigBPAMS.Config_Session
Imports seConfigBPAMS.Config_Session.enConfigKeys
Imports seConfigBPAMS.Web.Config

Partial Public Class ChangeStatusCommon
    Inherits System.Web.UI.Page
    Dim sError As String
    Dim bFlag As Boolean
#Region "variables"
    ''' <summary>
    ''' Read from the query string on every access and converted implicitly by VB. A missing key
    ''' converts to 0, which Page_Load treats as "no proposal". A non-numeric value throws
    ''' InvalidCastException; it does not fall back to zero the way the Val-based properties below
    ''' do. Every lookup of proposal details, challans, PDFs and sanction data in this page keys off
    ''' this value.
    ''' </summary>
    Public ReadOnly Property ProposalID() As Integer
        Get
            ProposalID = Request.QueryString("iProposalId")
        End Get
    End Property
    ''' <summary>
    ''' Converted the same way as ProposalID. It is read only when the message document is loaded by
    ''' id, for the PD-state product re-check and for setNextPostID. The message id used to redirect
    ''' the parent window comes from the stored proposal status instead.
    ''' </summary>
    Public ReadOnly Property MsgID() As Integer
        Get
            MsgID = Request.QueryString("iMsgID")
        End Get
    End Property
    Public ReadOnly Property AutoDCRRun() As Integer
        Get
            AutoDCRRun = Request.QueryString("AutoDCRRun")
        End Get
    End Property
    ''' <summary>
    ''' Raw comma-separated list of drawing sub-status codes that the caller opened the page for,
    ''' such as "3,5". DrawingStateHas tests the current status against it to decide whether the
    ''' page may proceed. statusvalue turns its first code into the "old status" label written to
    ''' the remark history. CloseWindowWithParentRelaodDCR copies it unchanged into the parent's
    ''' redirect URL.
    ''' </summary>
    Public ReadOnly Property DrawingState() As String
        Get
            DrawingState = Request.QueryString("DrawingState")
        End Get
    End Property
    ''' <summary>
    ''' Val reads only the leading digits, so "2x" becomes 2 and "abc" becomes 0. Only a value above
    ''' zero switches CloseWindowWithParentRelaodDCR to the sub-type refresh rule in the
    ''' master-condition XML.
    ''' </summary>
    Public ReadOnly Property iMsgSubType() As Integer
        Get
            If Request.QueryString("iMsgSubType") Is Nothing Then
                iMsgSubType = 0
            Else
                iMsgSubType = Val(Request.QueryString("iMsgSubType"))
            End If
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Absent or non-numeric values give 0 through Val. The id is used only when the draftsman's
    ''' location is looked up and the event record is saved after a successful status change.
    ''' </summary>
    Public ReadOnly Property iDraftmanId() As Integer
        Get
            If Request.QueryString("iDraftmanId") Is Nothing Then
                iDraftmanId = 0
            Else
                iDraftmanId = Val(Request.QueryString("iDraftmanId"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same Val rule as iDraftmanId. A missing value gives 0. The id is only forwarded to
    ''' SaveEventRecord.
    ''' </summary>
    Public ReadOnly Property iMachineId() As Integer
        Get
            If Request.QueryString("iMachineId") Is Nothing Then
                iMachineId = 0
            Else
                iMachineId = Val(Request.QueryString("iMachineId"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Checks whether iStatus appears in the DrawingState list. Each comma-separated entry is
    ''' trimmed before an exact text comparison with the status. For example, "3, 5" with iStatus 5
    ''' splits into "3" and " 5", and the trimmed "5" matches, so the result is True. A missing
    ''' DrawingState returns False. Both guards then treat the page as stale and close it.
    ''' </summary>
    Private Function DrawingStateHas(ByVal iStatus As Integer) As Boolean
        If DrawingState Is Nothing Then Return False
        For Each sState As String In DrawingState.Split(","c)
            If sState.Trim = CStr(iStatus) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Runs on every request, but all of its work happens only on the first GET. It loads the
    ''' proposal's drawing status and refuses to continue if that status is not one the caller
    ''' expected. It then loads the proposal details from whichever schema the configuration selects
    ''' and hands both to LoadEvent, which fills the status dropdown. Postbacks from the submit
    ''' button reach ChangeDCRcellStatus with the dropdown and hidden fields as built here.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
            Dim objProposalStatus As BP_Proposal_Status = New BP_Proposal_Status
            Dim objProposal As ProposalAppendixA
            Dim iDwgStatus As Integer
            Dim objProposalId As B_ProjectDetails

            ' On postback the dropdown items are expected to come back through view state, and the
            ' hidden label values through the posted form. The submit handler depends on what this
            ' first pass built.
            If IsPostBack = False Then
                ' The three rejection wording labels go into hidden fields. ChangeDCRcellStatus
                ' can then build the "Scrutiny ..." flow remark on postback without reading the
                ' configuration again. An empty value makes it fall back to "Scrutiny Rejected".
                hidLblNameForRejectionInfinitive.Value = Trim(GetConfigValue("LblNameForRejectionInfinitive"))
                hidLblNameForRejectionActiveParticiple.Value = Trim(GetConfigValue("LblNameForRejectionActiveParticiple"))
                hidLblNameForRejectionNoun.Value = Trim(GetConfigValue("LblNameForRejectionNoun"))
                ' When ProposalID is 0 or missing, the status object is never loaded. The guard
                ' and the dropdown builder then run on the new object's DwgSubStatus as it stands.
                If ProposalID > 0 Then
                    objProposalStatus.GetByProcessID(Me.ProposalID, "TCDataSource")
                End If
                iDwgStatus = objProposalStatus.DwgSubStatus

                ' The guard is skipped only when RemoveTheDwgStatusCheck parses to exactly 1.
                ' Otherwise the stored status must be one of the codes in DrawingState. If it is
                ' not, the case has moved on since the caller's list was shown, and the window
                ' closes and redirects the parent with the message instead of building a dropdown.
                If Val(Config_Session.GetConfigValue("RemoveTheDwgStatusCheck")) <> 1 Then
                    If Not DrawingStateHas(iDwgStatus) Then
                        lblerror.Text = "The work is in process on this file, kindly try after some time."
                        CloseWindowWithParentRelaodDCR(objProposalStatus.DwgSubStatus, objProposalStatus.MsgID, Me.Page, "The work is in process on this file, kindly try after some time.")
                        Exit Sub
                    End If
                End If

                ' "NEW" (any case, trimmed) selects the project-details schema; any other value
                ' uses the appendix schema. Both objects are passed to LoadEvent as Object. It
                ' then reads CaseType and ProposedProject through late binding, so both types must
                ' expose those names or the site-report flag silently stays False.
                If Trim(UCase(GetConfigValue("DataBaseUsed"))) = "NEW" Then
                    objProposalId = New B_ProjectDetails
                    objProposalId.GetDetailById(B_ProjectDetails.enGetByID.bycaseId, ProposalID, "TCDataSource")
                    LoadEvent(objProposalStatus, iDwgStatus, objProposalId)
                Else
                    objProposal = New ProposalAppendixA
                    objProposal.getCALRERAProposalAppendixA(1, ProposalID)
                    LoadEvent(objProposalStatus, iDwgStatus, objProposal)
                End If

            End If
        Catch ex As Exception
            ' Any failure while loading is shown in the error label and logged. The dropdown is
            ' then left with whatever the markup supplied.
            lblerror.Text = ex.Message
            clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "Page_Load", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds cboStatus with only the transitions allowed from the current drawing sub-status. It
    ''' does this only for users whose session role equals the configured DCR cell id; other roles
    ''' get no items built here. States not listed in the Select Case, such as SP and FIR, also
    ''' leave the dropdown untouched. Some branches add an explanatory message to lblerror instead
    ''' of, or as well as, offering options.
    ''' </summary>
    Private Sub LoadEvent(ByVal objProposalStatus As BP_Proposal_Status, ByVal iDwgStatus As Integer, ByVal objProposal As Object)
        If Config_Session.SessionValue(Config_Session.enConfigKeys.Role) = Config_Session.GetConfigValue("DCRCellID") Then
            Select Case iDwgStatus
                Case clsEnums.enDrawingState.DNI
                    ' Every branch follows the same pattern. It clears the list and puts "--
                    ' Select --" with value "-1" at index 0, then inserts options at fixed indexes
                    ' 1, 2 and 3. Insert(n) needs n items to already be present, so adding or
                    ' removing an option in the middle means renumbering the later inserts in that
                    ' branch.
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        ' The setting changes only the visible text. The option still carries the
                        ' SCD value, so the submit handler treats both wordings the same.
                        If Trim(Config_Session.GetConfigValue("ShowPREDCRMsgOnScrutiny")) = "1" Then
                            .Items.Insert(1, "PreDCR Failed")
                        Else
                            .Items.Insert(1, "Scrutiny Can Not Be Done")
                        End If
                        .Items(1).Value = CType(clsEnums.enDrawingState.SCD, String)

                        ' Works out bAutoCheckReoprtForSite, which tells CheckAutoDCRReports which
                        ' report set to expect. With DataXML "new", the case type is resolved
                        ' through the enum. Otherwise, a non-empty Check_LD_AMG_Report_for list is
                        ' matched against ProposedProject. Failing both, the XML short name of the
                        ' case type is compared with "site".
                        Dim strXMLData As String = Config_Session.GetConfigValue("DataXML")
                        Dim bAutoCheckReoprtForSite As Boolean = False
                        Dim bAutoCheckReoprt As Boolean = False
                        'Check whether XML is new or not
                        If Not strXMLData Is Nothing Then
                            If Trim(strXMLData).ToLower = "new" Then
                                bAutoCheckReoprt = True
                            End If
                        End If
                        Try
                            If bAutoCheckReoprt Then
                                Try
                                    'CaseType from enum
                                    If fnCommon.GetOrgEnumValue(GetType(clsEnums.enCaseType), objProposal.CaseType) = CaseType.Site_Visit_Only Then
                                        bAutoCheckReoprtForSite = True
                                    End If
                                Catch ex As Exception
                                End Try
                            Else
                                If Trim(Config_Session.GetConfigValue("Check_LD_AMG_Report_for")) <> "" Then
                                    ' This is a plain substring test on the configured text. A
                                    ' list "3,17" with ProposedProject "17" sets the flag, and so
                                    ' does ProposedProject "1" because "1" occurs inside "17".
                                    If Trim(Config_Session.GetConfigValue("Check_LD_AMG_Report_for").Contains(Trim(objProposal.ProposedProject))) Then
                                        bAutoCheckReoprtForSite = True
                                    End If
                                Else
                                    If XMLRead.xmlreadShortName("CaseType", objProposal.CaseType).Trim.ToLower = "site" Then
                                        bAutoCheckReoprtForSite = True
                                    End If
                                End If
                            End If

                        Catch ex As Exception
                        End Try
                        Dim objCommon As BPAMSCommon = New BPAMSCommon

                        ' "Scrutiny Done" is offered only when the auto-DCR reports for this
                        ' proposal are found. Without them the user can only move the case to SCD
                        ' or leave it unchanged.
                        If objCommon.CheckAutoDCRReports(bAutoCheckReoprtForSite, ProposalID) = True Then
                            .Items.Insert(2, "Scrutiny Done")
                            .Items(2).Value = CType(clsEnums.enDrawingState.SD, String)
                        End If
                    End With
                ' The pre-DCR check result controls whether CD is offered. DNI is always offered.
                ' When verification has not happened, a warning is also shown while the dropdown
                ' is still built.
                Case clsEnums.enDrawingState.CP
                    Dim objCommon As BPAMSCommon = New BPAMSCommon
                    Dim bIsPreDCRVerified As Boolean
                    bIsPreDCRVerified = objCommon.bCheckPreDCRInXML(ProposalID, Page)
                    If Not (bIsPreDCRVerified) Then
                        lblerror.Text = "Drawing conversion check is not yet completed. Please verify drawing with preDCR."
                    End If
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Drawing Not in Format")
                        .Items(1).Value = CType(clsEnums.enDrawingState.DNI, String)
                        If CType(bIsPreDCRVerified, String) Then
                            .Items.Insert(2, "Conversion Done")
                            .Items(2).Value = CType(clsEnums.enDrawingState.CD, String)
                        End If

                    End With
                Case clsEnums.enDrawingState.SCD
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        ' IsResubmitRequired must be 0 for SP to be offered. Any other value
                        ' leaves only the placeholder and explains that the consultant has to
                        ' resubmit first. The same rule guards the CD and DRIR branches.
                        If (objProposalStatus.IsResubmitRequired = 0) Then
                            .Items.Insert(1, "Scrutiny Pending")
                            .Items(1).Value = CType(clsEnums.enDrawingState.SP, String)
                        Else
                            lblerror.Text = "You can not change status, Consultant must be resubmit this case because of he change the proposal details."
                        End If
                    End With
                Case clsEnums.enDrawingState.CD
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        If (objProposalStatus.IsResubmitRequired = 0) Then
                            .Items.Insert(1, "Conversion Pending")
                            .Items(1).Value = CType(clsEnums.enDrawingState.CP, String)
                        Else
                            lblerror.Text = "You can not change status, Consultant must be resubmit this case because of he change the proposal details."
                        End If
                    End With
                ' SD offers SP in every case. It then offers a pass option, FIR, or both. The
                ' choice depends on the sanction-data check, on whether IsAutoDCRCheckRequired is
                ' "YES" (any case), and on what the auto-DCR XML check returns.
                Case clsEnums.enDrawingState.SD
                    Dim objCommon As BPAMSCommon = New BPAMSCommon
                    Dim bIsAutoDCRRun As Boolean = False
                    Dim iCheckAuto As Integer

                    If Config_Session.GetConfigValue("IsAutoDCRCheckRequired") <> "" Then
                        If Config_Session.GetConfigValue("IsAutoDCRCheckRequired").ToUpper = "YES" Then
                            bIsAutoDCRRun = True
                            ' iCheckAuto is assigned only here. When the auto check is not
                            ' required it keeps its default 0, but that value is never read
                            ' because the bIsAutoDCRRun branch is skipped.
                            iCheckAuto = objCommon.bCheckAutoDCRInXML(ProposalID, Page)
                        End If
                    End If

                    Dim blnIsPassInRule As Boolean = True
                    ' Without sanction data in the XML, no pass transition may be offered. Only SP
                    ' and FIR end up in the list, and lblerror explains why.
                    If Not objCommon.bCheckDateInXML(ProposalID, Page) Then
                        lblerror.Text = "You can not send this proposal in Pass In Rule, Data.XML does not have sanctions data."
                        blnIsPassInRule = False
                    End If
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Scrutiny Pending")
                        .Items(1).Value = CType(clsEnums.enDrawingState.SP, String)
                        ' With sanction data present and the auto check on, iCheckAuto 1 offers
                        ' only the pass option and any other value offers only FIR. With sanction
                        ' data present and the auto check off, both are offered: FIR at index 2
                        ' and the pass option at index 3. For example, required "YES" with a
                        ' result of 0 gives "-- Select --", SP and FIR, plus the failed message.
                        If blnIsPassInRule Then
                            If bIsAutoDCRRun Then
                                If iCheckAuto = 1 Then
                                    ' A non-empty PassInRuleEnum becomes the option's value
                                    ' through Val, so "9abc" yields "9". Only the text depends on
                                    ' whether it equals 7. An empty setting falls back to PP with
                                    ' the text "Printing Pending".
                                    If Not Config_Session.GetConfigValue("PassInRuleEnum") = "" Then
                                        If Val(Config_Session.GetConfigValue("PassInRuleEnum")) = 7 Then
                                            .Items.Insert(2, "Printing Pending")
                                        Else
                                            .Items.Insert(2, "Drawing Pass in Rules")
                                        End If
                                        .Items(2).Value = CType(Val(Config_Session.GetConfigValue("PassInRuleEnum")), String)
                                    Else
                                        .Items.Insert(2, "Printing Pending")
                                        .Items(2).Value = CType(clsEnums.enDrawingState.PP, String)
                                    End If
                                    lblerror.Text = "Drawing is passed for this case."
                                Else
                                    lblerror.Text = "This case is in Drawing Failed In Rules."
                                    .Items.Insert(2, "Drawing Failed In Rules")
                                    .Items(2).Value = CType(clsEnums.enDrawingState.FIR, String)
                                End If
                            Else
                                .Items.Insert(2, "Drawing Failed In Rules")
                                .Items(2).Value = CType(clsEnums.enDrawingState.FIR, String)
                                If (blnIsPassInRule) Then
                                    If Not Config_Session.GetConfigValue("PassInRuleEnum") = "" Then
                                        If Val(Config_Session.GetConfigValue("PassInRuleEnum")) = 7 Then
                                            .Items.Insert(3, "Printing Pending")
                                        Else
                                            .Items.Insert(3, "Drawing Pass in Rules")
                                        End If
                                        .Items(3).Value = CType(Val(Config_Session.GetConfigValue("PassInRuleEnum")), String)
                                    Else
                                        .Items.Insert(3, "Printing Pending")
                                        .Items(3).Value = CType(clsEnums.enDrawingState.PP, String)
                                    End If
                                End If
                            End If
                        Else
                            .Items.Insert(2, "Drawing Failed In Rules")
                            .Items(2).Value = CType(clsEnums.enDrawingState.FIR, String)
                        End If

                    End With
                ' Moving back from DRIR to SP follows the same resubmit rule as SCD and CD.
                ' Nothing else is offered from this state here.
                Case clsEnums.enDrawingState.DRIR
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        If (objProposalStatus.IsResubmitRequired = 0) Then
                            .Items.Insert(1, "Scrutiny Pending")
                            .Items(1).Value = CType(clsEnums.enDrawingState.SP, String)
                        Else
                            lblerror.Text = "You can not change status, Consultant must be resubmit this case because of he change the proposal details."
                        End If
                    End With
                ' SP and FIR are always offered from DPIR. PP is added when checkchallanpayment is
                ' empty. It is also added when that setting is 1 and bchkPayment reports the
                ' process fee paid. With the setting at 1 and the fee unpaid, the user is told to
                ' pay the challan. Any other non-empty setting adds no PP option and shows no
                ' message.
                Case clsEnums.enDrawingState.DPIR
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Scrutiny Pending")
                        .Items(1).Value = CType(clsEnums.enDrawingState.SP, String)
                        .Items.Insert(2, "Drawing Failed In Rules")
                        .Items(2).Value = CType(clsEnums.enDrawingState.FIR, String)
                        If Not Config_Session.GetConfigValue("checkchallanpayment") = "" Then
                            If Val(Config_Session.GetConfigValue("checkchallanpayment")) = 1 Then
                                If bchkPayment() Then
                                    .Items.Insert(3, "Printing Pending")
                                    .Items(3).Value = CType(clsEnums.enDrawingState.PP, String)
                                Else
                                    lblerror.Text = "Please Pay Challan."
                                End If
                            End If
                        Else
                            .Items.Insert(3, "Printing Pending")
                            .Items(3).Value = CType(clsEnums.enDrawingState.PP, String)
                        End If
                    End With
                ' "Printing Done" is offered only once checkPDF finds the expected certificate PDF
                ' on disk. Until then the case can only go back to SP.
                Case clsEnums.enDrawingState.PP
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Scrutiny Pending")
                        .Items(1).Value = CType(clsEnums.enDrawingState.SP, String)
                        If checkPDF() = True Then
                            .Items.Insert(2, "Printing Done")
                            .Items(2).Value = CType(clsEnums.enDrawingState.PD, String)
                        End If
                    End With
                ' From PD the case can return to PP. PV is added only when PrintVerify parses to
                ' 1.
                Case clsEnums.enDrawingState.PD
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Printing Pending")
                        .Items(1).Value = CType(clsEnums.enDrawingState.PP, String)
                        If Val(Config_Session.GetConfigValue("PrintVerify")) = 1 Then
                            .Items.Insert(2, "Printing Verify")
                            .Items(2).Value = CType(clsEnums.enDrawingState.PV, String)
                        End If
                    End With
                    ' When this product flag is 1, the proposal is reloaded in the appendix schema
                    ' by MsgID, using mode 2 rather than the usual mode 1 with ProposalID. Its
                    ' case sub-type is then recomputed and its next post is set. Failures are only
                    ' logged, so the dropdown built above still appears.
                    If Val(Config_Session.GetConfigValue("IsBELRIDEXProduct")) = 1 Then
                        Dim objProposal1 As ProposalAppendixA = New ProposalAppendixA
                        objProposal1.getCALRERAProposalAppendixA(2, MsgID)
                        Try
                            reCheckPermission(objProposal1, objProposalStatus)
                            setNextPostID(objProposal1, objProposalStatus)
                        Catch ex As Exception
                            clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "LoadEvent", ex.Message)
                        End Try
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' A variant of LoadEvent with the same role check and the same per-state layout, but with some
    ''' transitions changed. DNI always shows "Scrutiny Can Not Be Done". SD always labels its pass
    ''' option "Drawing Pass in Rules". DRIR also offers DPIR. FIR offers DPIR plus PD when the PDF
    ''' exists. PP offers PP itself and PV. Page_Load in this file calls LoadEvent, not this method.
    ''' </summary>
    Private Sub LoadEventByFlow(ByVal objProposalStatus As BP_Proposal_Status, ByVal iDwgStatus As Integer, ByVal objProposal As Object)
        If Config_Session.SessionValue(Config_Session.enConfigKeys.Role) = Config_Session.GetConfigValue("DCRCellID") Then
            Select Case iDwgStatus
                Case clsEnums.enDrawingState.DNI
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Scrutiny Can Not Be Done")
                        .Items(1).Value = CType(clsEnums.enDrawingState.SCD, String)

                        Dim strXMLData As String = Config_Session.GetConfigValue("DataXML")
                        Dim bAutoCheckReoprtForSite As Boolean = False
                        Dim bAutoCheckReoprt As Boolean = False
                        'Check whether XML is new or not
                        If Not strXMLData Is Nothing Then
                            If Trim(strXMLData).ToLower = "new" Then
                                bAutoCheckReoprt = True
                            End If
                        End If
                        Try
                            If bAutoCheckReoprt Then
                                Try
                                    'CaseType from enum
                                    If fnCommon.GetOrgEnumValue(GetType(clsEnums.enCaseType), objProposal.CaseType) = CaseType.Site_Visit_Only Then
                                        bAutoCheckReoprtForSite = True
                                    End If
                                Catch ex As Exception
                                End Try
                            Else
                                If Trim(Config_Session.GetConfigValue("Check_LD_AMG_Report_for")) <> "" Then
                                    If Trim(Config_Session.GetConfigValue("Check_LD_AMG_Report_for").Contains(Trim(objProposal.ProposedProject))) Then
                                        bAutoCheckReoprtForSite = True
                                    End If
                                Else
                                    If XMLRead.xmlreadShortName("CaseType", objProposal.CaseType).Trim.ToLower = "site" Then
                                        bAutoCheckReoprtForSite = True
                                    End If
                                End If
                            End If

                        Catch ex As Exception
                        End Try
                        Dim objCommon As BPAMSCommon = New BPAMSCommon

                        If objCommon.CheckAutoDCRReports(bAutoCheckReoprtForSite, ProposalID) = True Then
                            .Items.Insert(2, "Scrutiny Done")
                            .Items(2).Value = CType(clsEnums.enDrawingState.SD, String)

                            If (Trim(BPAMSCommon.getClientPath("ChangeStatus", 20, 0)) <> "") Then
                                If (UCase(BPAMSCommon.getClientPath("ChangeStatus", 20, 0)) = "TPREMARKS") Then
                                    If Not (objProposalStatus.OtherSubStatus = 2) Then
                                    End If
                                End If
                            End If

                        End If
                    End With
                Case clsEnums.enDrawingState.CP
                    Dim objCommon As BPAMSCommon = New BPAMSCommon
                    Dim bIsPreDCRVerified As Boolean
                    bIsPreDCRVerified = objCommon.bCheckPreDCRInXML(ProposalID, Page)
                    If Not (bIsPreDCRVerified) Then
                        lblerror.Text = "Drawing conversion check is not yet completed. Please verify drawing with preDCR."
                    End If
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Drawing Not in Format")
                        .Items(1).Value = CType(clsEnums.enDrawingState.DNI, String)
                        If CType(bIsPreDCRVerified, String) Then
                            .Items.Insert(2, "Conversion Done")
                            .Items(2).Value = CType(clsEnums.enDrawingState.CD, String)
                        End If

                    End With
                Case clsEnums.enDrawingState.SCD
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        If (objProposalStatus.IsResubmitRequired = 0) Then
                            .Items.Insert(1, "Scrutiny Pending")
                            .Items(1).Value = CType(clsEnums.enDrawingState.SP, String)
                        Else
                            lblerror.Text = "You can not change status, Consultant must be resubmit this case because of he change the proposal details."
                        End If
                    End With
                Case clsEnums.enDrawingState.CD
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        If (objProposalStatus.IsResubmitRequired = 0) Then
                            .Items.Insert(1, "Conversion Pending")
                            .Items(1).Value = CType(clsEnums.enDrawingState.CP, String)
                        Else
                            lblerror.Text = "You can not change status, Consultant must be resubmit this case because of he change the proposal details."
                        End If
                    End With
                Case clsEnums.enDrawingState.SD
                    Dim objCommon As BPAMSCommon = New BPAMSCommon
                    Dim bIsAutoDCRRun As Boolean = False
                    Dim iCheckAuto As Integer

                    If Config_Session.GetConfigValue("IsAutoDCRCheckRequired") <> "" Then
                        If Config_Session.GetConfigValue("IsAutoDCRCheckRequired").ToUpper = "YES" Then
                            bIsAutoDCRRun = True
                            iCheckAuto = objCommon.bCheckAutoDCRInXML(ProposalID, Page)
                        End If
                    End If

                    Dim blnIsPassInRule As Boolean = True
                    If Not objCommon.bCheckDateInXML(ProposalID, Page) Then
                        lblerror.Text = "You can not send this proposal in Pass In Rule, Data.XML does not have sanctions data."
                        blnIsPassInRule = False
                    End If
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Scrutiny Pending")
                        .Items(1).Value = CType(clsEnums.enDrawingState.SP, String)
                        If blnIsPassInRule Then
                            If bIsAutoDCRRun Then
                                If iCheckAuto = 1 Then
                                    ' Unlike LoadEvent, the text here is fixed whatever
                                    ' PassInRuleEnum holds. Only the option's value comes from the
                                    ' setting, or from PP when the setting is empty.
                                    .Items.Insert(2, "Drawing Pass in Rules")
                                    If Not Config_Session.GetConfigValue("PassInRuleEnum") = "" Then
                                        .Items(2).Value = CType(Val(Config_Session.GetConfigValue("PassInRuleEnum")), String)
                                    Else
                                        .Items(2).Value = CType(clsEnums.enDrawingState.PP, String)
                                    End If
                                    lblerror.Text = "Drawing is passed for this case."
                                Else
                                    lblerror.Text = "This case is in Drawing Failed In Rules."
                                    .Items.Insert(2, "Drawing Failed In Rules")
                                    .Items(2).Value = CType(clsEnums.enDrawingState.FIR, String)
                                End If
                            Else
                                .Items.Insert(2, "Drawing Failed In Rules")
                                .Items(2).Value = CType(clsEnums.enDrawingState.FIR, String)
                                If (blnIsPassInRule) Then
                                    .Items.Insert(3, "Drawing Pass in Rules")
                                    If Not Config_Session.GetConfigValue("PassInRuleEnum") = "" Then
                                        .Items(3).Value = CType(Val(Config_Session.GetConfigValue("PassInRuleEnum")), String)
                                    Else
                                        .Items(3).Value = CType(clsEnums.enDrawingState.PP, String)
                                    End If
                                End If
                            End If
                        Else
                            .Items.Insert(2, "Drawing Failed In Rules")
                            .Items(2).Value = CType(clsEnums.enDrawingState.FIR, String)
                        End If

                    End With

                Case clsEnums.enDrawingState.DRIR
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        If (objProposalStatus.IsResubmitRequired = 0) Then
                            .Items.Insert(1, "Scrutiny Pending")
                            .Items(1).Value = CType(clsEnums.enDrawingState.SP, String)
                            ' In this variant a rejected-in-rules case can be moved straight to
                            ' DPIR, as long as no resubmission is pending.
                            .Items.Insert(2, "Drawing Pass in Rules")
                            .Items(2).Value = CType(clsEnums.enDrawingState.DPIR, String)
                        Else
                            lblerror.Text = "You can not change status, Consultant must be resubmit this case because of he change the proposal details."
                        End If
                    End With
                Case clsEnums.enDrawingState.DPIR
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Scrutiny Pending")
                        .Items(1).Value = CType(clsEnums.enDrawingState.SP, String)
                        .Items.Insert(2, "Drawing Failed In Rules")
                        .Items(2).Value = CType(clsEnums.enDrawingState.FIR, String)

                        If Not Config_Session.GetConfigValue("checkchallanpayment") = "" Then
                            If Val(Config_Session.GetConfigValue("checkchallanpayment")) = 1 Then
                                If bchkPayment() Then
                                    .Items.Insert(3, "Printing Pending")
                                    .Items(3).Value = CType(clsEnums.enDrawingState.PP, String)
                                Else
                                    lblerror.Text = "Please Pay Challan."
                                End If
                            End If
                        Else
                            .Items.Insert(3, "Printing Pending")
                            .Items(3).Value = CType(clsEnums.enDrawingState.PP, String)
                        End If
                    End With

                ' From FIR this variant offers DPIR, and PD when checkPDF finds the certificate
                ' file.
                Case clsEnums.enDrawingState.FIR
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Drawing Pass In Rules")
                        .Items(1).Value = CType(clsEnums.enDrawingState.DPIR, String)
                        If checkPDF() = True Then
                            .Items.Insert(2, "Printing Done")
                            .Items(2).Value = CType(clsEnums.enDrawingState.PD, String)
                        End If
                    End With
                ' The PP branch lists PP as its first option. PV is added only when PrintVerify
                ' parses to 1.
                Case clsEnums.enDrawingState.PP
                    With cboStatus
                        .Width = Unit.Pixel(300)
                        .Items.Clear()
                        .Items.Insert(0, "-- Select --")
                        .Items(0).Value = "-1"
                        .Items.Insert(1, "Printing Pending")
                        .Items(1).Value = CType(clsEnums.enDrawingState.PP, String)
                        If Val(Config_Session.GetConfigValue("PrintVerify")) = 1 Then
                            .Items.Insert(2, "Printing Verify")
                            .Items(2).Value = CType(clsEnums.enDrawingState.PV, String)
                        End If
                    End With
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Decides whether the process-fee challan for ProposalID counts as paid. No result set, or no
    ''' rows, returns True, so a case without a process-fee challan is never blocked. Otherwise the
    ''' first row's PaymentStatus alone decides: any non-zero number returns True and 0 returns
    ''' False.
    ''' </summary>
    Public Function bchkPayment() As Boolean
        Try
            Dim objChallans As New B_ProposalChallans
            Dim objComFun As New fnCommon
            Dim dsChallan As New DataSet
            Dim strChallanType, strChallanStatus As String
            Dim istr, istrResult As Integer
            ' Only the proposal id and the process-fee challan type are specific to this call; all
            ' other arguments are fixed values passed the same way every time.
            dsChallan = objChallans.GetChallanRecordByProposalId(ProposalID, -1, clsEnums.enChallanType.Process_Fee, #1/1/1900#, #1/1/1900#, -1, "", SortOrder.Ascending, -1, "-1", "", "-1", "-1", False, "")
            If Not dsChallan Is Nothing Then
                If dsChallan.Tables(0).Rows.Count > 0 Then
                    ' The loop returns on its first pass, so later rows are never inspected. A
                    ' PaymentStatus of "1" gives True and "0" gives False. An empty or non-numeric
                    ' status makes CDbl throw, which is logged, and the function then returns the
                    ' Boolean default False.
                    For istr = 0 To dsChallan.Tables(0).Rows.Count - 1
                        strChallanType = dsChallan.Tables(0).Rows(istr).Item("ChallanType")
                        strChallanStatus = Trim(dsChallan.Tables(0).Rows(istr).Item("PaymentStatus"))

                        If CDbl(strChallanStatus) <> 0 Then
                            Return True
                        Else
                            Return False
                        End If

                    Next
                Else
                    Return True
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "bchkPayment", ex.Message)
        End Try


    End Function
    ''' <summary>
    ''' Registers a startup script that reloads the opener window and closes this popup. It uses the
    ''' same "End" key as CloseWindowWithParentRelaodDCR, and ASP.NET ignores a second startup
    ''' script registered under a key already used on the page. Only one of these close scripts can
    ''' take effect per request.
    ''' </summary>
    Private Sub CloseWindowWithParentRelaod(ByVal pobjPage As System.Web.UI.Page)
        Dim sBuilder As String = ("<script language=javascript>")
        sBuilder += ControlChars.NewLine & "window.opener.location.reload();" & ControlChars.NewLine
        sBuilder += ControlChars.NewLine & "window.close();" & ControlChars.NewLine & "</script>"
        pobjPage.RegisterStartupScript("End", sBuilder)
    End Sub
    ''' <summary>
    ''' Closes the popup and points the opener at a URL built from a "$#$"-separated rule read from
    ''' the master-condition XML for ChangeStatus.aspx. The drawing-state list, the message id and a
    ''' message text are appended to it. Both the stale-status guard and the end of a successful
    ''' submit use it, and Msg carries either the guard text or the final status message.
    ''' </summary>
    Private Sub CloseWindowWithParentRelaodDCR(ByVal iDWGSubStatus As Integer, ByVal iMsgID As Integer, ByVal pobjPage As System.Web.UI.Page, ByVal Msg As String)
        Dim sBuilder As String
        Dim sBuilderURL As String
        Dim sValue() As String
        Dim strMsgID As String
        If iMsgSubType > 0 Then
            sValue = Split(xmlreadMasterCondition("ChangeStatus.aspx", xmlMasterConditionEnum.DirectDoCheckRefresh_SubType), "$#$")
        Else
            sValue = Split(xmlreadMasterCondition("ChangeStatus.aspx", xmlMasterConditionEnum.DirectDoCheckRefresh), "$#$")
        End If
        ' The rule needs at least four parts. Part 0 is the base URL. Part 1 is a "yes" switch.
        ' Part 2 is an alternative URL used when the status equals part 3. For example, with
        ' "Inbox.aspx?a=1$#$yes$#$Other.aspx?b=2$#$5" and status 5, the opener goes to
        ' "other.aspx?b=2&Scrutiny=1&DrawingState=...&iMsgId=...&error=...". The alternative URL
        ' is lower-cased and gets iMsgId; the base URL keeps its case and gets no iMsgId.
        If sValue.Length > 3 Then
            strMsgID = sValue(0).ToString
            sBuilderURL = strMsgID & "&Scrutiny=1&DrawingState=" & DrawingState & "&error=" & Msg
            If sValue(1).ToString.Trim.ToLower = "yes" Then
                If iDWGSubStatus.ToString.Trim.ToLower = sValue(3).ToString.Trim.ToLower Then
                    sBuilderURL = sValue(2).ToString.Trim.ToLower & "&Scrutiny=1&DrawingState=" & DrawingState & "&iMsgId=" & iMsgID & "&error=" & Msg
                End If
            End If
        End If
        sBuilder = "<script language=javascript>"
        ' JavaScriptStringEncode escapes quotes, backslashes and control characters, so the built
        ' URL stays inside the single-quoted JavaScript string even when the message contains
        ' apostrophes.
        sBuilder += ControlChars.NewLine & "window.opener.location.href = '" & System.Web.HttpUtility.JavaScriptStringEncode(sBuilderURL) & "';" & ControlChars.NewLine
        sBuilder += ControlChars.NewLine & "window.close();" & ControlChars.NewLine & "</script>"
        pobjPage.RegisterStartupScript("End", sBuilder)
    End Sub
    ''' <summary>
    ''' The submit button does all its work in ChangeDCRcellStatus. The dropdown selection and
    ''' remark text are read there from the posted controls.
    ''' </summary>
    Private Sub lnkSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSubmit.Click
        ChangeDCRcellStatus()
    End Sub
    ''' <summary>
    ''' Applies the drawing sub-status chosen in cboStatus. In order, it re-checks the stored status
    ''' against DrawingState, loads file and applicant details, and records the status, remark and
    ''' timestamps. It then optionally moves the message document, refreshes sanction data for pass
    ''' and fail states, notifies the consultant and owner, and sends the case back along the DCR
    ''' cell flow. After that it records a draftsman event and runs the consultant and organization
    ''' message flows. Finally it closes the popup and redirects the parent window.
    ''' </summary>
    Private Sub ChangeDCRcellStatus()
        Try
            Dim objProposalStatus As BP_Proposal_Status

            objProposalStatus = New BP_Proposal_Status
            ' The status is loaded again instead of reusing Page_Load's object, because this is a
            ' separate request. Another user may have changed the case in between, which the guard
            ' below re-checks.
            objProposalStatus.GetByProcessID(Me.ProposalID, "TCDataSource")
            If Not Val(Config_Session.GetConfigValue("RemoveTheDwgStatusCheck")) = 1 Then
                If Not DrawingStateHas(objProposalStatus.DwgSubStatus) Then
                    lblerror.Text = "The work is in process on this file, kindly try after some time."
                    CloseWindowWithParentRelaodDCR(objProposalStatus.DwgSubStatus, objProposalStatus.MsgID, Me.Page, "The work is in process on this file, kindly try after some time.")
                    Exit Sub
                End If
            End If
            Dim strFilePath As String = ""
            Dim strfile As String = ""
            Dim iArchitectID As Integer = 0
            Dim strOwnerName As String = ""
            Dim strOwnerMName As String = ""
            Dim strAreaCode As String = ""
            Dim iOfficeCode As Integer = 0
            Dim strTaksankNo As String = ""
            Dim strFinalPlotNo As String = ""
            Dim iTempDocID As Integer
            Dim iCurrentStatus As Integer
            Dim iFlowID As Integer
            Dim iPreDocSubStatus As Integer
            Dim iPreSiteSubStatus As Integer
            Dim iDwgStatus As Integer
            Dim bReject As Boolean = False

            Dim objProposalId As B_ProjectDetails
            Dim objProposal1 As ProposalAppendixA
            ' The same two-schema split as Page_Load. The file number wins over the temporary
            ' number when it is non-blank. The office code is read by CallByName from whichever
            ' property the sOfficeCode setting names; a setting of "AreaCode", for example, reads
            ' that property. A bad property name leaves it 0.
            If Trim(UCase(GetConfigValue("DataBaseUsed"))) = "NEW" Then
                objProposalId = New B_ProjectDetails
                objProposalId.GetDetailById(B_ProjectDetails.enGetByID.bycaseId, ProposalID, "TCDataSource")
                strFilePath = objProposalId.FolderPath
                iArchitectID = objProposalId.ApplicantId
                If Trim(objProposalId.FileNo) = "" Then
                    strfile = objProposalId.TempNo
                Else
                    strfile = objProposalId.FileNo
                End If
                iTempDocID = objProposalId.DocId
                If Not Config_Session.GetConfigValue("sOfficeCode") = "" Then
                    Try
                        iOfficeCode = Val(CallByName(objProposalId, Config_Session.GetConfigValue("sOfficeCode"), CallType.Get))
                    Catch ex As Exception
                    End Try
                End If
            Else
                objProposal1 = New ProposalAppendixA()
                objProposal1.getCALRERAProposalAppendixA(1, ProposalID)
                strFilePath = objProposal1.FolderName
                iArchitectID = objProposal1.ArchitectID
                ' Owner names, area code and the two plot numbers exist only in the appendix
                ' schema. With the project-details schema they stay empty. The plot-number check
                ' before sending to the organization then always takes the CreateFlow path.
                strOwnerName = objProposal1.OwnerLName
                If Not Trim(objProposal1.OwnerMName) = "" Then
                    strOwnerMName = Trim(objProposal1.OwnerMName)
                End If
                If Trim(objProposal1.VPNo) = "" Then
                    strfile = objProposal1.TempNo
                Else
                    strfile = objProposal1.VPNo
                End If
                iTempDocID = objProposal1.DocID
                If Not Config_Session.GetConfigValue("sOfficeCode") = "" Then
                    Try
                        iOfficeCode = Val(CallByName(objProposal1, Config_Session.GetConfigValue("sOfficeCode"), CallType.Get))
                    Catch ex As Exception
                    End Try
                End If
                strAreaCode = objProposal1.AreaCode

                Try
                    ' A Nothing TikaNo or FinalPlotNo throws on Trim and is swallowed. If TikaNo
                    ' fails, FinalPlotNo is not read either, so both stay "".
                    strTaksankNo = objProposal1.TikaNo.Trim
                    strFinalPlotNo = objProposal1.FinalPlotNo.Trim
                Catch ex As Exception

                End Try
            End If

            objProposalStatus.ProposalID = ProposalID
            objProposalStatus.MsgID = objProposalStatus.MsgID
            ' The statuses before the change are captured before DwgSubStatus is overwritten.
            ' iCurrentStatus and the new iDwgStatus go to SendToLevel. The previous doc, drawing
            ' and site statuses go to CreateFlow for the consultant flow.
            iCurrentStatus = objProposalStatus.DwgSubStatus
            iPreDocSubStatus = objProposalStatus.DocSubStatus
            iPreSiteSubStatus = objProposalStatus.SiteSubStatus
            objProposalStatus.DwgSubStatus = cboStatus.SelectedValue
            iDwgStatus = objProposalStatus.DwgSubStatus
            bReject = False

            'Change DCR remarks
            If Config_Session.GetConfigValue("UseNewDCRRemarks").ToString.ToLower = "true" And Config_Session.GetConfigValue("IsEventRequired") = "1" Then
                objProposalStatus.DwgRemark = txtRemarks.Text
            Else
                ' Each history entry is "old$#$new$:$remarks$($date$)$<br>". The old and new
                ' labels come from statusvalue. For example, moving from "5" to SP with remark
                ' "ok" appends "PIR$#$SP$:$ok$($...$)$<br>" if code 5 maps to DPIR. The date part
                ' comes from fnCommon.convertdate.
                Dim str As String = statusvalue(DrawingState) & "$#$" & statusvalue(cboStatus.SelectedValue)
                Dim stroutput As String
                stroutput = objProposalStatus.DwgRemark & str & "$:$" & txtRemarks.Text & "$($" & fnCommon.convertdate(Now.Date) & "$)$<br>"
                ' This cap keeps the stored history below 3950 characters. If the existing history
                ' plus the new entry reaches 3950, for example 3900 + 80 = 3980, the whole history
                ' is dropped and only the new entry is kept.
                If stroutput.Length < 3950 Then
                    objProposalStatus.DwgRemark = stroutput
                Else
                    objProposalStatus.DwgRemark = str & "$:$" & txtRemarks.Text & "$($" & fnCommon.convertdate(Now.Date) & "$)$<br>"
                End If
            End If

            'Set Pre Draftsman remarks
            If Trim(Val(cboStatus.SelectedValue)) = CInt(clsEnums.enDrawingState.SCD) Or _
               Trim(Val(cboStatus.SelectedValue)) = CInt(clsEnums.enDrawingState.DNI) Or _
               Trim(Val(cboStatus.SelectedValue)) = CInt(clsEnums.enDrawingState.SP) Or _
               Trim(Val(cboStatus.SelectedValue)) = CInt(clsEnums.enDrawingState.PV) Or _
               Trim(Val(cboStatus.SelectedValue)) = CInt(clsEnums.enDrawingState.FIR) Then
                objProposalStatus.Remark = txtRemarks.Text
                bReject = True

                Try
                    ' The rejection history row is written only when RejectionResubmit is exactly
                    ' "true" in lower case. A failure here is logged and does not stop the status
                    ' change.
                    If Config_Session.GetConfigValue("RejectionResubmit") = "true" Then
                        Dim objRejection As BP_Proposal_StatusHistory = New BP_Proposal_StatusHistory
                        objRejection.ProposalID = ProposalID
                        objRejection.OtherRemarks = txtRemarks.Text
                        objRejection.RejectedBy = CType(Config_Session.SessionValue(Config_Session.enConfigKeys.PostID), Integer)
                        objRejection.RejectionDate = Now
                        objRejection.DwgSubStatus = objProposalStatus.DwgSubStatus
                        objRejection.DwgVerifyState = objProposalStatus.DwgVerifyState
                        objRejection.DwgRemarks = txtRemarks.Text
                        objRejection.GroupId = 0
                        objRejection.EventType = BP_Proposal_StatusHistory.enEventType.Rejection
                        objRejection.ProcessType = BP_Proposal_StatusHistory.enProcessType.DraftsmanEngineer
                        objRejection.Add()
                    End If
                Catch ex As Exception
                    clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "Change-seConfigBPAMS.Config_Session.GetConfigValue(RejectionResubmit)", ex.Message)
                End Try

            Else
                objProposalStatus.Remark = ""
            End If

            ' Only SCD, SD and PD stamp a date, namely ScrutinyDoneDate, ScrutinyVerifyDate and
            ' PrintingDoneDate. Other states leave the stored dates unchanged.
            Select Case CInt(Val(Trim(cboStatus.SelectedValue)))

                Case clsEnums.enDrawingState.SCD
                    objProposalStatus.ScrutinyDoneDate = Now

                Case clsEnums.enDrawingState.SD

                    objProposalStatus.ScrutinyVerifyDate = Now

                Case clsEnums.enDrawingState.PD

                    objProposalStatus.PrintingDoneDate = Now
            End Select

            ' The new status, remarks and dates are persisted in this single call. Everything
            ' after it runs on an already-saved status. A later failure outside the inner Try
            ' blocks lands in the outer Catch, which shows the message but leaves the window open
            ' with the status already changed.
            objProposalStatus.Update()

            ' When this reject-tab setting parses to 1, a send-back to SCD, DNI, FIR or SP moves
            ' the message document to the Psstarch state with source class 5. This happens unless
            ' the document is already in TPstName. PV is not in this list, unlike the rejection
            ' list above.
            If Not Config_Session.GetConfigValue("JALRONIADisplayProposalInRejectTab") Is Nothing Then
                If Val(Config_Session.GetConfigValue("JALRONIADisplayProposalInRejectTab")) = 1 Then
                    Dim objMsg As VMsgDocument = New VMsgDocument
                    objMsg = objMsg.GetDocumentById(iTempDocID, 0)
                    If objMsg.State <> clsMsgCommon.MsgState.TPstName Then
                        If cboStatus.SelectedValue = CInt(clsEnums.enDrawingState.SCD) Or _
                        cboStatus.SelectedValue = CInt(clsEnums.enDrawingState.DNI) Or _
                        cboStatus.SelectedValue = CInt(clsEnums.enDrawingState.FIR) Or _
                        cboStatus.SelectedValue = CInt(clsEnums.enDrawingState.SP) Then

                            objMsg.State = clsMsgCommon.MsgState.Psstarch
                            objMsg.MsgSrcClsId = 5
                            objMsg.MessageManagementChanged = True
                            objMsg.Update()
                        End If
                    End If
                End If
            End If

            Dim objCommon As BPAMSCommon = New BPAMSCommon
            'Send Back to Officer flows
            If Trim(cboStatus.SelectedValue) = CInt(clsEnums.enDrawingState.DPIR) Or Trim(cboStatus.SelectedValue) = CInt(clsEnums.enDrawingState.PP) Or Trim(cboStatus.SelectedValue) = CInt(clsEnums.enDrawingState.FIR) Then
                Dim ConfigXML As String
                Dim bISNewXML As Boolean = False
                Dim bISNewXMLForSite As Boolean = False
                ConfigXML = Config_Session.GetConfigValue("DataXML")
                If Not ConfigXML Is Nothing Then
                    If Trim(ConfigXML).ToLower = "new" Then
                        bISNewXMLForSite = True
                    End If
                End If
                If bISNewXMLForSite = True Then
                    Dim tsFolderPath As String = ""
                    Dim strIncludeFP As String = ""
                    strIncludeFP = Config_Session.GetConfigValue("IncludeFolderPath")
                    ' The folder path is built only when IncludeFolderPath is non-blank. It is the
                    ' upload root plus "Proposal\", the proposal folder and "\Data.xml". Otherwise
                    ' GetAllDataXML receives "".
                    If Trim(strIncludeFP) <> "" Then
                        tsFolderPath = Config_Session.UploadedFilePhysicalPath() & "Proposal\" & strFilePath & "\Data.xml"
                    End If
                    Dim objStoreXML As New StoreDataXML
                    objStoreXML.GetAllDataXML(ProposalID, tsFolderPath, True, True, 1)
                Else
                    ' A missing DataXML setting skips the refresh entirely. "old" re-reads the
                    ' latest XML, and any other value saves all sanction data through the page.
                    If Not ConfigXML Is Nothing Then
                        If Trim(ConfigXML).ToLower = "old" Then
                            objCommon.ReadAndSaveXMLDataLatest(ProposalID)
                        Else
                            objCommon.SaveAllSanctionData(ProposalID, Me.Page)
                        End If
                    End If
                End If

            End If


            ' The selected value is converted implicitly to Short for the mode. The owner name and
            ' middle name fill the last two parameters.
            SendNotificationForUser(strfile, iArchitectID, cboStatus.SelectedValue, strOwnerName, strOwnerMName)

            lblerror.Text = "Status has been changed."
            Try
                ' A send-back passes the flow-group increment flag True, a reject-resubmit value
                ' of 1 and the applicant id. SendToLevel then targets the applicant when 1 equals
                ' enResubmit.Yes. Otherwise the flow template picks the next level. Errors are
                ' logged and do not stop the remaining steps.
                If bReject = True Then
                    SendToLevel(iTempDocID, VRecordFlow.GetMaxRecordFlowID(iTempDocID, -1, 1), iCurrentStatus, iDwgStatus, iOfficeCode, txtRemarks.Text, True, 1, -1, iArchitectID)
                Else
                    SendToLevel(iTempDocID, VRecordFlow.GetMaxRecordFlowID(iTempDocID, -1, 1), iCurrentStatus, iDwgStatus, iOfficeCode, txtRemarks.Text)
                End If
            Catch ex As Exception
                clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "changestatus=bReject = True", ex.Message)
            End Try
            ' With IsEventRequired "1", an event of type 4 is saved against the newest record-flow
            ' id. It carries the draftsman's location, the new status and the machine id from the
            ' query string.
            If Config_Session.GetConfigValue("IsEventRequired") = "1" Then
                'Set Draftsman Event
                Dim objDraftman As B_Draftman
                objDraftman = New B_Draftman
                objDraftman.GetMyDetail(iDraftmanId)
                Dim objVRecordFlow As New VRecordFlow
                Dim iFlowIDNo As Integer
                iFlowIDNo = VRecordFlow.GetMaxRecordFlowID(iTempDocID, -1, 0)
                BPAMSCommon.SaveEventRecord(iTempDocID, iFlowIDNo, iDraftmanId, txtRemarks.Text, 4, objDraftman.LocationId, objProposalStatus.DwgSubStatus, iMachineId, 0)
            End If


            Try

                If Config_Session.GetConfigValue("MsgFlowForConsultant") = "1" Then

                    Try
                        ' The consultant flow runs for SCD, DNI, SD, FIR and PV, and only when
                        ' MsgFlowForConsultant is "1". It works from the newest message flow id
                        ' and its flow group, and from the message state held in the project
                        ' details.
                        If (Val(Trim(cboStatus.SelectedValue)) = clsEnums.enDrawingState.SCD) Or (Val(Trim(cboStatus.SelectedValue)) = clsEnums.enDrawingState.DNI) Or (Val(Trim(cboStatus.SelectedValue)) = clsEnums.enDrawingState.SD) Or _
                        (Val(Trim(cboStatus.SelectedValue)) = clsEnums.enDrawingState.FIR) Or (Val(Trim(cboStatus.SelectedValue)) = clsEnums.enDrawingState.PV) Then


                            Dim iMaxID, iFlowGroup, iMsgStatus As Integer
                            Dim objMsgFlow As VMsgFlow
                            iMaxID = VMsgDocument.GetMaxFlowID(iTempDocID, -1, -1)
                            objMsgFlow = New VMsgFlow(iMaxID)
                            iFlowGroup = objMsgFlow.FlowGroup
                            Dim objProjectDetail As New B_ProjectDetails
                            iMsgStatus = objProjectDetail.GetMessageState(iTempDocID)
                            'Send Proposal to Org. if Pass in Rule and Verification Printing if Challan Paid and Application is of Citizen
                            If Val(Trim(cboStatus.SelectedValue)) = clsEnums.enDrawingState.PV Then
                                If Config_Session.GetConfigValue("AutoSendToOrgOnPass") <> "1" Then
                                    If iMsgStatus = 50 Then
                                        If Config_Session.GetConfigValue("TRIFAC_Check ") = "1" And strTaksankNo.Trim() <> "" And strFinalPlotNo.Trim() <> "" Then
                                            lblerror.Text = CreateFlowForORG(iTempDocID)
                                        Else
                                            CreateFlow(iTempDocID, iMaxID, iArchitectID, ProposalID, "Drawing Scrutiny Done", iFlowGroup, iPreDocSubStatus, iCurrentStatus, iPreSiteSubStatus, System.Enum.GetName(GetType(BP_Proposal_Status.enDrawingState), (CInt(Val(Trim(cboStatus.SelectedValue))))), BP_Proposal_StatusHistory.enEventType.DraftsmanInfo, BP_Proposal_StatusHistory.enProcessType.DraftsmanEngineer)
                                            Dim objMsg As New VMsgDocument
                                            objMsg = objMsg.GetDocumentById(iTempDocID, 0)
                                            objMsg.MsgSrcClsId = 5
                                            objMsg.MessageManagementChanged = True
                                            objMsg.State = clsMsgCommon.MsgState.TPstName
                                            objMsg.Update()
                                        End If
                                    Else
                                        lblerror.Text = CreateFlowForORG(iTempDocID)
                                    End If
                                End If
                            Else
                                ' Every other status in the list goes back to the consultant as a
                                ' rejection. The remark is "Scrutiny " plus the configured
                                ' active-participle label, or "Scrutiny Rejected" when that hidden
                                ' field is empty. The drawing remark passed is the enum name of
                                ' the new status.
                                If Not hidLblNameForRejectionActiveParticiple.Value = "" Then
                                    CreateFlow(iTempDocID, iMaxID, iArchitectID, ProposalID, "Scrutiny " & hidLblNameForRejectionActiveParticiple.Value, iFlowGroup, iPreDocSubStatus, iCurrentStatus, iPreSiteSubStatus, System.Enum.GetName(GetType(BP_Proposal_Status.enDrawingState), (CInt(Val(Trim(cboStatus.SelectedValue))))), BP_Proposal_StatusHistory.enEventType.Rejection, BP_Proposal_StatusHistory.enProcessType.DraftsmanEngineer)
                                Else
                                    CreateFlow(iTempDocID, iMaxID, iArchitectID, ProposalID, "Scrutiny Rejected", iFlowGroup, iPreDocSubStatus, iCurrentStatus, iPreSiteSubStatus, System.Enum.GetName(GetType(BP_Proposal_Status.enDrawingState), (CInt(Val(Trim(cboStatus.SelectedValue))))), BP_Proposal_StatusHistory.enEventType.Rejection, BP_Proposal_StatusHistory.enProcessType.DraftsmanEngineer)
                                End If

                                If iMsgStatus = 50 Then
                                    Dim objMsg As New VMsgDocument
                                    objMsg = objMsg.GetDocumentById(iTempDocID, 0)
                                    objMsg.MsgSrcClsId = 5
                                    objMsg.MessageManagementChanged = True
                                    objMsg.State = clsMsgCommon.MsgState.TPstName
                                    objMsg.Update()
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "MsgFlowForConsultant =1", ex.Message)
                    End Try

                End If
                'Send to Org. if Pass in Rule and Verification Printing if Challan Paid and Application is of Citizen

                If Config_Session.GetConfigValue("AutoSendToOrgOnPass") = "1" Then
                    Dim objProjectDetail As New B_ProjectDetails
                    Dim iMsgStatus As Integer = objProjectDetail.GetMessageState(iTempDocID)
                    If iMsgStatus = 50 Or iMsgStatus = 1 Then
                        If CInt(Val(Trim(cboStatus.SelectedValue))) = CInt(clsEnums.enDrawingState.PV) Then
                            lblerror.Text = lblerror.Text & CreateFlowForORG(iTempDocID)
                        End If
                    End If

                End If

            Catch ex As Exception
                clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "changesDCRCellStatus", ex.Message)
            End Try
            ' The close runs with whatever lblerror holds at this point, so the parent receives
            ' the success or auto-send text. An exception before this line skips the close and the
            ' popup stays open.
            CloseWindowWithParentRelaodDCR(objProposalStatus.DwgSubStatus, objProposalStatus.MsgID, Me.Page, lblerror.Text)
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Sends the document on from its newest message flow automatically, with a fixed remark. The
    ''' recipient is the expert holding the flow's next post when one is set. Otherwise it is the
    ''' flow's source post and person, with the flow's target designation. The method returns text
    ''' for the status label, or Nothing after a logged exception, which adds nothing when
    ''' concatenated.
    ''' </summary>
    Private Function CreateFlowForORG(ByVal iDocId As Long) As String
        Try
            Dim objPostArea As New CoServer.MstPostArea
            Dim objMsgDoc As New VMsgDocument
            Dim objWorkFlow As New clsWorkFlowTemplate
            Dim dsData As New DataTable
            Dim iMaxFlowID, iCurSeq, iNextSeq As Integer
            Dim strSendTo As String
            Dim sSendTodesig As Integer
            Dim objChangeState As VMsgFlow
            Dim objExpert As HRMS.Expert
            Dim objProposal As ProposalAppendixA
            iMaxFlowID = VMsgDocument.GetMaxFlowID(iDocId, -1, -1)

            objMsgDoc.GetDocumentById(iDocId, 0)
            iCurSeq = objMsgDoc.CurrentSequence
            iNextSeq = iCurSeq + 1

            objChangeState = New VMsgFlow(iMaxFlowID)
            ' NextPostId above 0 means the flow names a next post, and the expert on that post
            ' becomes the recipient as "PostID-ExpertID". Otherwise the case goes back to whoever
            ' sent the latest flow.
            If objChangeState.NextPostId > 0 Then
                objExpert = New HRMS.Expert
                objExpert.GetExpertByPostID(objChangeState.NextPostId)
                strSendTo = objExpert.PostID & "-" & objExpert.ExpertID
                sSendTodesig = objExpert.DesignationID
            Else
                strSendTo = objChangeState.MsgFlowSrcPostId & "-" & objChangeState.MsgFlowSrcId
                sSendTodesig = objChangeState.TargetDesignationID
            End If

            If Not strSendTo = "" Then
                Call BPAMSCommon.sendProposal(BPAMSCommon.enSendProposal.iSend, iDocId, iMaxFlowID, strSendTo, sSendTodesig, "Proposal sent automatic from DCRCell.", 1, -1, False, -1, -1, -1, -1, -1, -1, 4, -1, -1, False)

                ' In the appendix schema the proposal record is also marked Processing after
                ' sending. The project-details schema gets no such update here.
                If Not Trim(UCase(Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW" Then
                    objProposal = New ProposalAppendixA()
                    objProposal.getCALRERAProposalAppendixA(1, ProposalID)
                    objProposal.ProposalStatus = CType(enProposalStatus.Processing, String)
                    objProposal.updateProposalAnnexureA()
                End If
                Return " Automatic sent to officer."
            Else
                Return " Work Flow is not created. Please contact to Administrator."
            End If

        Catch ex As Exception
            clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "CreateFlowForORG", ex.Message)
        End Try
    End Function
#Region "Send Back to DCRCell Flow"
    'Send to level 
    Public Sub SendToLevel(ByVal piMessageId As Integer, ByVal piFlowId As Integer, ByVal piCurrentDWGSubStatus As Integer, ByVal piNextPrevDWGSubStatus As Integer, ByVal piOfficeID As Integer, Optional ByVal pstxtRemarks As String = "", Optional ByVal pbFlowGroupIncrement As Boolean = False, Optional ByVal piRejectResubmit As Integer = -1, Optional ByVal iLanguageType As Integer = -1, Optional ByVal piApplicantId As Integer = -1)
        ' Routes the case along the DCR cell return flow. When piRejectResubmit equals
        ' enResubmit.Yes, the applicant's post and expert id are the target and the resubmit flag
        ' is 0. Otherwise the scrutiny flow template stage for this service, return level, next
        ' status and office supplies the target, falling back to the head office, and the resubmit
        ' flag is 1. Without a return level nothing is sent. Errors are only logged.
        Try
            Dim strPostIDAndPersonID As String = ""
            Dim iServiceId As Integer = 0
            Dim iNextPreLevelId As Integer = 0
            Dim objMstScrutinyFlowTemplate As Mst_ScrutinyFlowTemplate
            Dim iResubmit As Integer = 0
            ' The session role is used as the service id for both the template lookup and the send
            ' call. The designation and post ids are read but not passed on. The target
            ' designation is always sent as 0.
            iServiceId = CInt(Config_Session.SessionValue(enConfigKeys.Role))
            Dim iDesignationid As Integer = CInt(Config_Session.SessionValue(enConfigKeys.DesignationID))
            Dim iPostId As Integer = CInt(Config_Session.SessionValue(enConfigKeys.PostID))
            Dim iTargetDesignationId As Integer = 0

            If piRejectResubmit = BPAMSCommon.enResubmit.Yes Then
                Dim objExpert As HRMS.Expert
                objExpert = New HRMS.Expert
                objExpert.GetExpertByID(piApplicantId, "DataSource")
                strPostIDAndPersonID = objExpert.PostID & "-" & objExpert.ExpertID
            Else
                objMstScrutinyFlowTemplate = New Mst_ScrutinyFlowTemplate
                iNextPreLevelId = GetNextPreLevelID()
                ' GetNextPreLevelID returns 0 when no matching return type exists or the lookup
                ' fails. The method then exits without sending anything.
                If iNextPreLevelId > 0 Then
                    objMstScrutinyFlowTemplate.GetNextTemplateStage(iServiceId, iNextPreLevelId, piNextPrevDWGSubStatus, piOfficeID)
                    ' An ID of 0 means no stage was configured for the proposal's office. The same
                    ' lookup is repeated with HeadOfficeID, which must be an integer setting or
                    ' CInt throws into the Catch.
                    If objMstScrutinyFlowTemplate.ID = 0 Then
                        objMstScrutinyFlowTemplate.GetNextTemplateStage(iServiceId, iNextPreLevelId, piNextPrevDWGSubStatus, CInt(Config_Session.GetConfigValue("HeadOfficeID")))
                    End If
                Else
                    Exit Sub
                End If
                strPostIDAndPersonID = objMstScrutinyFlowTemplate.PostId & "-" & objMstScrutinyFlowTemplate.PersonId
                iResubmit = 1
            End If

            BPAMSCommon.sendReturnDCRCellFlow(BPAMSCommon.enSendProposal.iSend, piMessageId, piFlowId, strPostIDAndPersonID, iServiceId, piNextPrevDWGSubStatus, iResubmit, pstxtRemarks, pbFlowGroupIncrement, -1, -1, -1, iTargetDesignationId)

        Catch ex As Exception
            clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "SendToLevel", ex.Message)
        End Try
    End Sub
    'NextPost ID for Draftsman by ZoneID
    Public Function GetNextPreLevelID()
        ' Returns the ID of the first case-return-type row whose Code is exactly "1", converted
        ' with Val. It returns 0 when there is no such row or the lookup throws. SendToLevel
        ' treats 0 as "do not send".
        Try
            Dim objBPMisc As BP_Misc
            Dim dsData As DataSet
            Dim iCount As Integer
            objBPMisc = New BP_Misc
            dsData = objBPMisc.GetLandUse(BP_Misc.enUseType.CaseReturnType, "1", -1)
            If dsData.Tables(0).Rows.Count > 0 Then
                For iCount = 0 To dsData.Tables(0).Rows.Count - 1
                    If dsData.Tables(0).Rows(iCount)("Code").ToString = "1" Then
                        Return Val(dsData.Tables(0).Rows(iCount)("ID"))
                    End If
                Next
            End If
            Return 0

        Catch ex As Exception
            clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "GetNextPreLevelID", ex.Message)
            Return 0
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Decides whether the certificate PDF for ProposalID exists on disk, which gates the "Printing
    ''' Done" option. The candidate file name and folder depend on the schema, on whether the
    ''' proposal type is listed in DownloadMultiplePDFfor, and on SystemGeneratedPDF and
    ''' ChkPDFNameFor. Every candidate path is relative to the upload root, and ValidateFilPath does
    ''' the actual existence test. An exception is logged and returns False.
    ''' </summary>
    Public Function checkPDF() As Boolean
        Try

            Dim bDownloadMultiplePDF As Boolean
            Dim objProposalDetail As B_ProjectDetails
            Dim objProposal As ProposalAppendixA

            Dim strFilePath As String
            Dim strfile As String
            Dim strPDFName As String
            Dim strChkFileName As String
            Dim sFilePath As String

            If Trim(UCase(GetConfigValue("DataBaseUsed"))) = "NEW" Then
                objProposalDetail = New B_ProjectDetails
                objProposalDetail.GetDetailById(B_ProjectDetails.enGetByID.bycaseId, ProposalID, "TCDataSource")
                ' Multiple-PDF mode needs the setting's leading number to be non-zero, and the
                ' project type to occur as a substring of the setting text. "2,5" with ProjectType
                ' "5" enables it. A setting starting with a letter gives Val 0 and disables it.
                If Val(Config_Session.GetConfigValue("DownloadMultiplePDFfor")) <> 0 Then
                    If Trim(Config_Session.GetConfigValue("DownloadMultiplePDFfor").Contains(Trim(objProposalDetail.ProjectType))) Then
                        bDownloadMultiplePDF = True
                    Else
                        bDownloadMultiplePDF = False
                    End If
                Else
                    bDownloadMultiplePDF = False
                End If

                If bDownloadMultiplePDF = False Then

                    strChkFileName = Config_Session.GetConfigValue("ChkPDFNameFor")
                    strPDFName = Config_Session.GetConfigValue("SystemGeneratedPDF")
                    ' With SystemGeneratedPDF "YES", up to four candidates are tried in order.
                    ' They are the file number in the proposal folder, then under Certificates,
                    ' then the temporary number in the same two places. The file-number pair is
                    ' skipped when that number is blank. The last path tried is checked again at
                    ' the end.
                    If strPDFName <> "" Then
                        If UCase(Trim(strPDFName)) = "YES" Then
                            Dim bIsVPNo As Boolean = False
                            sFilePath = BPAMSCommon.getFilePath(ProposalID)

                            If Not objProposalDetail.FileNo.Trim = "" Then
                                strfile = objProposalDetail.FileNo
                                ' Slashes are not allowed in file names, so they become
                                ' underscores. File number "B/45" becomes "B_45.PDF".
                                strfile = Replace(strfile, "/", "_")
                                strFilePath = sFilePath & "\" & strfile & ".PDF"
                                bIsVPNo = ValidateFilPath(strFilePath)
                                If bIsVPNo = False Then
                                    ' The empty segment between the separators makes the path
                                    ' "...\Certificates\\B_45.PDF", with two backslashes. Every
                                    ' Certificates path in this method is built the same way.
                                    strFilePath = sFilePath & "\" & "Certificates" & "\" & "" & "\" & strfile & ".PDF"
                                    bIsVPNo = ValidateFilPath(strFilePath)
                                End If
                            End If
                            If bIsVPNo = False Then
                                strfile = objProposalDetail.TempNo
                                strfile = Replace(strfile, "/", "_")
                                strFilePath = sFilePath & "\" & strfile & ".PDF"
                                bIsVPNo = ValidateFilPath(strFilePath)
                                If bIsVPNo = False Then
                                    strFilePath = sFilePath & "\" & "Certificates" & "\" & "" & "\" & strfile & ".PDF"
                                    bIsVPNo = ValidateFilPath(strFilePath)
                                End If
                            End If

                        Else
                            ' With other SystemGeneratedPDF values, ChkPDFNameFor "FILE" selects
                            ' the file number. Any other value, or no value, selects the temporary
                            ' number. Only the Certificates folder is checked.
                            If strChkFileName <> "" Then
                                If UCase(Trim(strChkFileName)) = "FILE" Then
                                    strfile = objProposalDetail.FileNo
                                Else
                                    strfile = objProposalDetail.TempNo
                                End If
                            Else
                                strfile = objProposalDetail.TempNo
                            End If
                            strfile = Replace(strfile, "/", "_")
                            strFilePath = BPAMSCommon.getFilePath(ProposalID) & "\" & "Certificates" & "\" & "" & "\" & strfile & ".PDF"
                        End If
                    Else
                        If strChkFileName <> "" Then
                            If UCase(Trim(strChkFileName)) = "FILE" Then
                                strfile = objProposalDetail.FileNo
                            Else
                                strfile = objProposalDetail.TempNo
                            End If
                        Else
                            strfile = objProposalDetail.TempNo
                        End If
                        strfile = Replace(strfile, "/", "_")
                        strFilePath = BPAMSCommon.getFilePath(ProposalID) & "\" & "Certificates" & "\" & "" & "\" & strfile & ".PDF"
                    End If

                Else  'Download Multiple PDF

                    Dim objDocument As New CSMsgFLow.VMsgDocument
                    Dim dtApprovedAttachments As New DataTable
                    ' In multiple-PDF mode the file name is that of the first row of approved
                    ' final DCR template PDFs for the document, ordered by AttachedOn. When there
                    ' are no rows the name stays Nothing and the path ends at the Certificates
                    ' folder.
                    dtApprovedAttachments = CSMsgFLow.VMsgDocument.GetApprovedDrawing(objProposalDetail.DocId, enFileType.DCRTemplateFinalPDF, 0, "AttachedOn", False, ".pdf").Tables(0)
                    If dtApprovedAttachments.Rows.Count > 0 Then
                        strfile = CType(dtApprovedAttachments.Rows(0)("AttachedFileName"), String)
                    End If
                    strFilePath = BPAMSCommon.getFilePath(ProposalID) & "\" & "Certificates" & "\" & "" & "\" & strfile
                End If
            Else
                objProposal = New ProposalAppendixA
                objProposal.getCALRERAProposalAppendixA(1, ProposalID)

                If Val(Config_Session.GetConfigValue("DownloadMultiplePDFfor")) <> 0 Then
                    If Trim(Config_Session.GetConfigValue("DownloadMultiplePDFfor").Contains(Trim(objProposal.ProposedProject))) Then
                        bDownloadMultiplePDF = True
                    Else
                        bDownloadMultiplePDF = False
                    End If
                Else
                    bDownloadMultiplePDF = False
                End If

                If bDownloadMultiplePDF = False Then
                    strChkFileName = Config_Session.GetConfigValue("ChkPDFNameFor")
                    strPDFName = Config_Session.GetConfigValue("SystemGeneratedPDF")
                    If strPDFName <> "" Then
                        If UCase(Trim(strPDFName)) = "YES" Then

                            Dim bIsVPNo As Boolean = False
                            sFilePath = BPAMSCommon.getFilePath(ProposalID)

                            If Not objProposal.VPNo.Trim = "" Then
                                strfile = objProposal.VPNo
                                strfile = Replace(strfile, "/", "_")
                                strFilePath = sFilePath & "\" & strfile & ".PDF"
                                bIsVPNo = ValidateFilPath(strFilePath)
                                If bIsVPNo = False Then
                                    strFilePath = sFilePath & "\" & "Certificates" & "\" & "" & "\" & strfile & ".PDF"
                                    bIsVPNo = ValidateFilPath(strFilePath)
                                End If
                            End If
                            If bIsVPNo = False Then
                                strfile = objProposal.TempNo
                                strfile = Replace(strfile, "/", "_")
                                strFilePath = sFilePath & "\" & strfile & ".PDF"
                                bIsVPNo = ValidateFilPath(strFilePath)
                                If bIsVPNo = False Then
                                    strFilePath = sFilePath & "\" & "Certificates" & "\" & "" & "\" & strfile & ".PDF"
                                    bIsVPNo = ValidateFilPath(strFilePath)
                                End If
                            End If
                        Else
                            If strChkFileName <> "" Then
                                If UCase(Trim(strChkFileName)) = "FILE" Then
                                    strfile = objProposal.VPNo
                                Else
                                    strfile = objProposal.TempNo
                                End If
                                ' Only the appendix schema has this "BOTH" choice. It uses the VP
                                ' number when non-blank and the temporary number otherwise,
                                ' overriding the choice made just above it.
                                If UCase(Trim(strChkFileName)) = "BOTH" Then
                                    If Not String.Equals(Trim(objProposal.VPNo), String.Empty) Then
                                        strfile = objProposal.VPNo
                                    Else
                                        strfile = objProposal.TempNo
                                    End If
                                End If
                            Else
                                strfile = objProposal.TempNo
                            End If
                            strfile = Replace(strfile, "/", "_")
                            strFilePath = BPAMSCommon.getFilePath(ProposalID) & "\" & "Certificates" & "\" & "" & "\" & strfile & ".PDF"
                        End If
                    Else
                        If strChkFileName <> "" Then
                            If UCase(Trim(strChkFileName)) = "FILE" Then
                                strfile = objProposal.VPNo
                            Else
                                strfile = objProposal.TempNo
                            End If
                        Else
                            strfile = objProposal.TempNo
                        End If
                        strfile = Replace(strfile, "/", "_")
                        strFilePath = BPAMSCommon.getFilePath(ProposalID) & "\" & "Certificates" & "\" & "" & "\" & strfile & ".PDF"
                    End If
                Else ' Download Multiple PDF
                    Dim objDocument As New CSMsgFLow.VMsgDocument
                    Dim dtApprovedAttachments As New DataTable
                    dtApprovedAttachments = CSMsgFLow.VMsgDocument.GetApprovedDrawing(objProposal.DocID, enFileType.DCRTemplateFinalPDF, 0, "AttachedOn", False, ".pdf").Tables(0)
                    If dtApprovedAttachments.Rows.Count > 0 Then
                        strfile = CType(dtApprovedAttachments.Rows(0)("AttachedFileName"), String)
                    End If
                    strFilePath = BPAMSCommon.getFilePath(ProposalID) & "\" & "Certificates" & "\" & "" & "\" & strfile
                End If
            End If
            Return ValidateFilPath(strFilePath)
        Catch ex As Exception
            clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "checkPDF", ex.Message)
        End Try
    End Function
    'Create Flow
    Private Sub CreateFlow(ByVal piMsgID As Integer, ByVal iFlowId As Integer, ByVal ArchitectID As Integer, ByVal iProposalID As Integer, ByVal sRemarks As String, ByVal iFlowGroup As Integer, ByVal iPreDocSubStatus As Integer, ByVal iPreDwgSubStatus As Integer, ByVal iPreSiteSubStatus As Integer, ByVal sDWGRemark As String, ByVal EnumEventType As BP_Proposal_StatusHistory.enEventType, ByVal EnumProcessType As BP_Proposal_StatusHistory.enProcessType, Optional ByVal iReject As Integer = 1, Optional ByVal bGroupInc As Boolean = True)
        ' Sends the document back to the architect (the consultant) along the message flow. The
        ' target is "PostID-ArchitectID", with the architect's post and designation taken from the
        ' expert record. The remark, reject flag and group-increment flag come from the caller.
        ' Errors are only logged.
        Try
            Dim strPostID, strPostIDAndPersonID As String
            Dim iTargetDesignationID As Integer
            Dim objExpert As HRMS.Expert

            objExpert = New HRMS.Expert
            objExpert.GetExpertByID(ArchitectID, "DataSource")
            strPostID = objExpert.PostID
            strPostIDAndPersonID = strPostID & "-" & ArchitectID
            iTargetDesignationID = objExpert.DesignationID

            BPAMSCommon.sendProposal(BPAMSCommon.enSendProposal.iSend, piMsgID, iFlowId, strPostIDAndPersonID, iTargetDesignationID, sRemarks, 1, 1, bGroupInc, iReject, -1, -1, -1, -1, -1, 4, -1, -1, False)
        Catch ex As Exception
            clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "CreateFlow", ex.Message)
        End Try

    End Sub
    ' Function For ValidateFilPath
    Public Function ValidateFilPath(ByVal sPath As String) As Boolean
        ' Treats sPath as relative to the configured upload physical path. It checks existence
        ' through the COM Scripting.FileSystemObject, so the scripting runtime must be available
        ' to the worker process. For example, "Proposal\P1\Certificates\\B_45.PDF" is appended to
        ' the upload root and tested as a file. The HTTP URL is built but not returned; the result
        ' is only True or False.
        Dim objFSO As Object
        objFSO = CreateObject("Scripting.FileSystemObject")
        Dim iFile As String
        Dim strPath, sUploadFilePhyPath As String
        strPath = Replace(sPath, "\", "/")
        Dim strHttpURL As String = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")
        sUploadFilePhyPath = Config_Session.UploadedFilePhysicalPath() & sPath
        If objFSO.FileExists(sUploadFilePhyPath) Then
            iFile = strHttpURL & Replace(sPath, "\", "/")
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub SendNotificationForUser(ByVal sFileno As String, ByVal iApplicantId As Integer, ByVal iMode As Short, ByVal sOwnerNo As String, ByVal strEmailIdOwner As String)
        ' Tells the consultant, and in SMS mode also the owner value, about the new drawing
        ' status. With SMSByXML 1, the status picks a message template and the consultant's mobile
        ' and e-mail are passed on. Otherwise a fixed SMS text is chosen per status and sent
        ' through fnCommon. Statuses with no template or text send nothing. Errors are logged and
        ' never block the status change.
        Try
            Dim objConsultant As HRMS.Expert
            Dim strEmailId As String
            Dim strMobileNo As String
            Dim iTemplateId As Integer
            objConsultant = New HRMS.Expert
            objConsultant.GetExpertByID(iApplicantId, "DataSource")
            Dim objFn As fnCommon
            Dim sSMSBody As String
            If (Val(seConfigBPAMS.Config_Session.GetConfigValue("SMSByXML")) = 1) Then

                If Not objConsultant Is Nothing Then

                    strMobileNo = objConsultant.Mobile
                    strEmailId = objConsultant.Email
                End If
                iTemplateId = 0
                ' Only DNI, DPIR, SCD, FIR, PV and CCD have templates, numbered 10 through 15. Any
                ' other new status leaves the id at 0, and the check below then skips sending.
                Select Case iMode
                    Case clsEnums.enDrawingState.DNI
                        iTemplateId = 10
                    Case clsEnums.enDrawingState.DPIR
                        iTemplateId = 11

                    Case clsEnums.enDrawingState.SCD
                        iTemplateId = 12
                    Case clsEnums.enDrawingState.FIR
                        iTemplateId = 13
                    Case clsEnums.enDrawingState.PV
                        iTemplateId = 14

                    Case clsEnums.enDrawingState.CCD
                        iTemplateId = 15

                End Select
                If iTemplateId > 0 Then
                    BPAMSCommon.sendNotificationByXML(iTemplateId, sFileno, fnCommon.convertdate(Now.Date), "", "", strMobileNo, sOwnerNo, "", strEmailId, strEmailIdOwner, "", "", 0)
                End If
            Else
                objFn = New fnCommon
                Select Case iMode
                    Case clsEnums.enDrawingState.DNI
                        sSMSBody = "Your Drawing of file " & sFileno & " is Not in Format. Please resumbit drawing for technical scrutiny. Thanks - Nagar Nigam."
                    Case clsEnums.enDrawingState.DPIR
                        sSMSBody = "Your drawing of file " & sFileno & " had been passed in rules. Please proceed file with document and Site visit scrutiny. Thanks - Nagar Nigam."
                    Case clsEnums.enDrawingState.CCD
                        sSMSBody = "Your Drawing of file " & sFileno & " is Not in Format. Hence, Conversion of this file Can Not Be Done. Please resumbit drawing for technical scrutiny. Thanks - Nagar Nigam."
                    Case clsEnums.enDrawingState.SCD
                        sSMSBody = "Your file " & sFileno & " does not have proper data. Hence, Scrutiny of this file Can Not Be Done. Please provide proper plot / building details. Thanks."
                    Case clsEnums.enDrawingState.FIR
                        sSMSBody = "Your drawing of file " & sFileno & " had been Failed In Rules. Please resumbit drawing for technical scrutiny. Thanks - Nagar Nigam."

                    Case clsEnums.enDrawingState.PV
                        sSMSBody = "Your drawing of file " & sFileno & " has been verified by DCRCell. Please collect one copy of Drawing print from DCRCell Nagar Nigam."
                    Case Else
                        sSMSBody = ""
                End Select
                ' The consultant gets the SMS only when the trimmed mobile number is at least 10
                ' characters. The second recipient must also be all numeric and at least 10
                ' characters, so a name passed in that parameter is never texted.
                If Not sSMSBody = "" And Trim(objConsultant.Mobile).Length > 9 Then
                    objFn.SentNotification(objConsultant.Mobile, sSMSBody, "", "", "", 1, "", "", "", 0)
                End If
                If Not sSMSBody = "" And sOwnerNo.Length > 9 And IsNumeric(sOwnerNo) Then
                    objFn.SentNotification(sOwnerNo, sSMSBody, "", "", "", 1, "", "", "", 0)
                End If
            End If
        Catch ex As Exception
            clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "SendNotificationForUser", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Turns a drawing sub-status code into the short label used in the remark history, taking only
    ''' the first entry of a comma-separated list. "12,4" is judged by "12". Each Case compares the
    ''' text with an integer, so VB converts it to a number and "05" matches 5. Unknown codes give
    ''' "-". Nothing or non-numeric text throws, which is logged, and the function returns Nothing;
    ''' that concatenates as empty text in the remark.
    ''' </summary>
    Public Function statusvalue(ByVal sDrawingStatus As String)
        Try
            Dim sarray() As String = sDrawingStatus.Split(",")
            sDrawingStatus = sarray(0)
            Select Case sDrawingStatus
                Case CInt(clsEnums.enDrawingState.DNA)
                    sDrawingStatus = "DNA"
                Case CInt(clsEnums.enDrawingState.CP)
                    sDrawingStatus = "CP"
                Case CInt(clsEnums.enDrawingState.SP)
                    sDrawingStatus = "SP"
                Case CInt(clsEnums.enDrawingState.DNI)
                    sDrawingStatus = "DNI"
                Case CInt(clsEnums.enDrawingState.SD)
                    sDrawingStatus = "SD"
                Case CInt(clsEnums.enDrawingState.DPIR)
                    sDrawingStatus = "PIR"
                Case CInt(clsEnums.enDrawingState.DRIR)
                    sDrawingStatus = "Rej"
                Case CInt(clsEnums.enDrawingState.PP)
                    sDrawingStatus = "PP"
                Case CInt(clsEnums.enDrawingState.PD)
                    sDrawingStatus = "PD"
                Case CInt(clsEnums.enDrawingState.CCD)
                    sDrawingStatus = "CCD"
                Case CInt(clsEnums.enDrawingState.SCD)
                    sDrawingStatus = "SCD"
                Case CInt(clsEnums.enDrawingState.VBO)
                    sDrawingStatus = "VBO"
                Case CInt(clsEnums.enDrawingState.FIR)
                    sDrawingStatus = "FIR"
                Case CInt(clsEnums.enDrawingState.IDG)
                    sDrawingStatus = "IDG"
                Case CInt(clsEnums.enDrawingState.PV)
                    sDrawingStatus = "PV"
                Case Else
                    sDrawingStatus = "-"
            End Select
            Return sDrawingStatus
        Catch ex As Exception
            clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "statusvalue", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Handles the client-side AJAX call whose argument is "sancCheck" and ignores any other
    ''' argument. It refreshes the stored sanction data for the proposal with the same DataXML rules
    ''' as the submit path: "new" rebuilds from Data.xml, "old" re-reads the latest XML, and any
    ''' other non-null value saves all sanction data. The proposal details are loaded mainly to get
    ''' the folder path for the new-XML case.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        If e.Argument = "sancCheck" Then

            Dim objComm As New BPAMSCommon
            Dim bReject As Boolean = False
            Dim bNewXML As Boolean = False
            Dim strXMLData As String = Config_Session.GetConfigValue("DataXML")
            If Not strXMLData Is Nothing Then
                If Trim(strXMLData).ToLower = "new" Then
                    bNewXML = True
                End If

            End If
            Dim objBPMisc As BP_Misc
            Dim strModifyDate, strFilePath, strfile As String
            Dim iArchitectID, iOfficeCode As Integer
            iOfficeCode = 0
            Dim objProposal1 As ProposalAppendixA
            Dim strOwnerName, strOwnerMName, strAreaCode, strTaksankNo, strFinalPlotNo As String
            strOwnerName = ""
            strAreaCode = ""
            strTaksankNo = ""
            strFinalPlotNo = ""
            Dim iTempDocID As Integer
            If Trim(UCase(GetConfigValue("DataBaseUsed"))) = "NEW" Then
                Dim objProposalId As B_ProjectDetails
                objProposalId = New B_ProjectDetails
                objProposalId.GetDetailById(B_ProjectDetails.enGetByID.bycaseId, ProposalID, "TCDataSource")
                strFilePath = objProposalId.FolderPath
                iArchitectID = objProposalId.ApplicantId
                If Trim(objProposalId.FileNo) = "" Then
                    strfile = objProposalId.TempNo
                Else
                    strfile = objProposalId.FileNo
                End If
                iTempDocID = objProposalId.DocId
                If Not Config_Session.GetConfigValue("sOfficeCode") = "" Then
                    Try
                        iOfficeCode = Val(CallByName(objProposalId, Config_Session.GetConfigValue("sOfficeCode"), CallType.Get))
                    Catch ex As Exception
                    End Try
                End If
            Else
                objProposal1 = New ProposalAppendixA()
                objProposal1.getCALRERAProposalAppendixA(1, ProposalID)
                strFilePath = objProposal1.FolderName
                iArchitectID = objProposal1.ArchitectID
                strOwnerName = objProposal1.OwnerLName
                If Not Trim(objProposal1.OwnerMName) = "" Then
                    strOwnerMName = Trim(objProposal1.OwnerMName)
                End If
                If Trim(objProposal1.VPNo) = "" Then
                    strfile = objProposal1.TempNo
                Else
                    strfile = objProposal1.VPNo
                End If
                iTempDocID = objProposal1.DocID
                If Not Config_Session.GetConfigValue("sOfficeCode") = "" Then
                    Try
                        iOfficeCode = Val(CallByName(objProposal1, Config_Session.GetConfigValue("sOfficeCode"), CallType.Get))
                    Catch ex As Exception
                    End Try
                End If
                strAreaCode = objProposal1.AreaCode
                Try
                    strTaksankNo = objProposal1.TikaNo.Trim
                    strFinalPlotNo = objProposal1.FinalPlotNo.Trim
                Catch ex As Exception
                End Try
            End If
            If bNewXML = True Then

                Dim tsFolderPath As String
                Dim strIncludeFP As String
                strIncludeFP = Config_Session.GetConfigValue("IncludeFolderPath")
                If Trim(strIncludeFP) <> "" Then
                    ' As in the submit path, the folder path is only set when IncludeFolderPath is
                    ' non-blank. Otherwise GetAllDataXML receives an unassigned path.
                    tsFolderPath = Config_Session.UploadedFilePhysicalPath() & "Proposal\" & strFilePath & "\Data.xml"
                End If
                Dim objStoreXML As New StoreDataXML
                objStoreXML.GetAllDataXML(ProposalID, tsFolderPath, True, True, 1)

            Else
                If Not strXMLData Is Nothing Then
                    If Trim(strXMLData).ToLower = "old" Then
                        objComm.ReadAndSaveXMLDataLatest(ProposalID)
                    Else
                        objComm.SaveAllSanctionData(ProposalID, Page)
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub lnkCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkCheck.Click
        clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "lnkCheck_Click", 1)
        System.Threading.Thread.Sleep(15000)
        clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "lnkCheck_Click", 2)
        System.Threading.Thread.Sleep(15000)
        clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "lnkCheck_Click", 3)
        System.Threading.Thread.Sleep(15000)
        clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "lnkCheck_Click", 4)
        System.Threading.Thread.Sleep(15000)
        clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChangeStatusCommon", "lnkCheck_Click", 5)
    End Sub
#Region "Check Permission"
    ''' <summary>
    ''' Recomputes the appendix record's CaseSubType from the sanction summary and the colony's
    ''' legal type. If the conditions hold, it is forced to 0. Otherwise a current 0 becomes 1, and
    ''' any other existing value is left alone. The record is saved only when the value is written.
    ''' </summary>
    Private Sub reCheckPermission(ByVal objProposalAppendix As RALNETEC.BPAMS.ProposalAppendixA, ByVal objProposalStatus As BP_Proposal_Status)

        Dim bIsCheckReCheckPermission As Boolean = False

        Dim strSanctionData As String = calAllSanctionData(objProposalAppendix, Page)
        Dim iplineSanct, iplineArea, iNewplineArea, iNewplineSanct As Double

        Dim sBuildingUse, NewsBuildingUse, strLUCCategory As String
        sBuildingUse = ""
        NewsBuildingUse = ""

        Dim strh() As String
        ' calAllSanctionData returns seven "#"-separated fields. Field 0 is the area. Field 1 is
        ' the summed floors, read here as iplineSanct. Field 2 is the building use. Field 3 is the
        ' maximum height, read here as iNewplineArea. Field 4 is the summed proposed floors, read
        ' here as iNewplineSanct. Field 5 is the use group. Field 6 is the existing floors. The
        ' names here follow that fixed position order.
        strh = strSanctionData.Split("#")
        If strh.Length > 2 Then
            iplineSanct = Val(strh(1).ToString)
            iplineArea = Val(strh(0).ToString)
            sBuildingUse = strh(2).ToString
            iNewplineArea = Val(strh(3).ToString)
            iNewplineSanct = Val(strh(4).ToString)
            NewsBuildingUse = strh(5).ToString
            strLUCCategory = Val(strh(6).ToString)
        End If

        ' For one specific organization code in the session, the threshold is 80 * 30 = 2400, the
        ' same figure the other branch uses. That branch drops the PlotZone test and always checks
        ' the colony's legal type instead of asking CheckFlowTypeForColony first.
        If Config_Session.SessionValue(enConfigKeys.Organization) = "MP_ZENRETIX" Then
            If Trim(objProposalAppendix.CaseType) = "1" And Trim(objProposalAppendix.Sector) <> "" And Trim(objProposalAppendix.CaseSubType) <> "2" And _
                    iNewplineSanct > 80 * 30 And iplineArea < CDbl(clsEnums.enPlotArea.between2nA4) And sBuildingUse.ToUpper = "RESIDENTIAL" Then

                Dim objColony As New BP_ColonyMaster

                objColony.GetMyDetail(objProposalAppendix.Sector, clsEnums.enColonyType.ColonyType, 0, "")
                If objColony.IsLegalType = 0 Or objColony.IsLegalType = 2 Then
                    bIsCheckReCheckPermission = True
                End If
            End If
        Else
            ' All conditions must hold. They are case type "1", a non-blank sector, a sub-type
            ' other than "2", more than 2400 summed proposed floors from the sanction data, an
            ' area below the between2nA4 plot-area value, residential building use (any case), and
            ' a plot zone other than "1".
            If Trim(objProposalAppendix.CaseType) = "1" And Trim(objProposalAppendix.Sector) <> "" And Trim(objProposalAppendix.CaseSubType) <> "2" And _
              iNewplineSanct > 2400 And iplineArea < CDbl(clsEnums.enPlotArea.between2nA4) And sBuildingUse.ToUpper = "RESIDENTIAL" And objProposalAppendix.PlotZone.Trim <> "1" Then

                Dim objColony As BP_ColonyMaster
                objColony = New BP_ColonyMaster
                Dim bIsLegal As Boolean

                bIsLegal = True
                ' A flow-type result of 0 means the colony's legal type is not consulted and the
                ' sub-type is not forced to 0.
                If objColony.CheckFlowTypeForColony(Val(objProposalAppendix.Sector)) = 0 Then
                    bIsLegal = False
                End If

                If bIsLegal = True Then
                    objColony.GetMyDetail(objProposalAppendix.Sector, clsEnums.enColonyType.ColonyType, 0, "")
                    ' Legal types 0 and 2 set the flag. Any other legal type leaves the sub-type
                    ' to the default rule below.
                    If objColony.IsLegalType = 0 Or objColony.IsLegalType = 2 Then
                        bIsCheckReCheckPermission = True
                    End If
                End If

            End If
        End If

        If bIsCheckReCheckPermission = True Then
            objProposalAppendix.CaseSubType = 0
            objProposalAppendix.updateProposalAnnexureA()
        Else
            If CInt(objProposalAppendix.CaseSubType) = 0 Then
                objProposalAppendix.CaseSubType = 1
                objProposalAppendix.updateProposalAnnexureA()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the sanction summary string that reCheckPermission parses. It first picks which
    ''' proposal's previous sanction to read. For name-change cases with a parent, this is the last
    ''' qualifying closed proposal in the VP number's history; otherwise it is the proposal itself.
    ''' It computes the sanction data when none exists, then totals area, floors, height and use
    ''' across the sanctioned buildings. The result is
    ''' "area#floors#use#height#proposedFloors#useGroup#existingFloors".
    ''' </summary>
    Public Function calAllSanctionData(ByVal objProposal As RALNETEC.BPAMS.ProposalAppendixA, ByVal objPage As System.Web.UI.Page) As String
        Dim strBuilding() As String
        Dim iProposalID As Integer
        Dim iFloors As Double
        Dim iplineSanct As Double
        Dim ads As DataSet
        Dim strUseGroup As String
        Dim iBuildingCount As Integer = 0
        Dim strCaseTypeSeparetedWithHash As String
        Dim iPrevSanctionID As Long
        Dim objPreviousSanctionData As RALNETEC.BPAMS.LORRETORPreviousSanctionData
        Dim objSancBuildingFloor As RALNETEC.BPAMS.LORRETORSanctBuildingFloor
        Dim iNewplineArea As Double
        Dim dFlrNo As Double = 0.0
        Dim iNewExistFlr As Integer
        Dim iProposed_Floors As Integer
        Dim sBuildingUse As String
        Dim strUseType As String
        Dim strFloorUseType As String
        Dim dsProposalhistory As DataTable
        Dim objProposalHistory As RALNETEC.BPAMS.ProposalAppendixA
        Dim strModifyDate As String
        Dim iProposalID1 As Integer
        Dim strCaseType As String
        Dim iChangeCaseType As Integer
        Dim strCaseTypeSepByHash As String
        Dim iBuilding As RALNETEC.BPAMS.CALRERABuildingDetails
        Dim objBuildingHead As RALNETEC.BPAMS.CALRERABuildingHead
        Dim objSancBuildingFloor1 As RALNETEC.BPAMS.LORRETORSanctBuildingFloor
        Dim objPreviousSanction As RALNETEC.BPAMS.LORRETORPreviousSanctionData
        Dim objCalreraBuildingDetail As RALNETEC.BPAMS.CALRERABuildingDetails
        Dim objCalreraBuildingHead As RALNETEC.BPAMS.CALRERABuildingHead
        Dim objMyNewColonyDetail As RALNETEC.BPAMS.BP_ColonyPlots
        Dim objMisc As RALNETEC.BPAMS.BP_Misc
        Dim iplineArea As Double
        Dim iFloor As Integer

        Try

            If CDbl(objProposal.CaseType) = CaseType.NameChange And objProposal.ParentProposalID > 0 Then
                dsProposalhistory = New DataTable
                objProposalHistory = New ProposalAppendixA()
                dsProposalhistory = objProposalHistory.getProposalHistory(objProposal.VPNo, 3, 0, objProposal.ArchitectID)

                strModifyDate = ""
                If Not dsProposalhistory Is Nothing Then
                    If dsProposalhistory.Rows.Count > 0 Then
                        For i As Integer = 0 To dsProposalhistory.Rows.Count - 1
                            If Not IsDBNull(dsProposalhistory.Rows(i).Item("CaseType")) Then
                                iChangeCaseType = Val(dsProposalhistory.Rows(i).Item("CaseType"))
                                strCaseTypeSepByHash = ""
                                ' strModifyDate carries the case type chosen by the previous
                                ' matching row. Each row is judged by the pair "previous#current",
                                ' and the listed pairs are excluded from matching. A
                                ' Substantial_Additional_Construction match resets the carried
                                ' value to "0". When a later row also matches, its ProposalID
                                ' replaces the earlier one, so the last qualifying row wins.
                                strCaseTypeSepByHash = strModifyDate & "#" & CType(iChangeCaseType, String)
                                strCaseTypeSeparetedWithHash = strModifyDate & "#" & CType(iChangeCaseType, String)
                                If iChangeCaseType = CInt(clsEnums.enCaseType.Substantial_Additional_Construction) _
                                  And Not (strCaseTypeSeparetedWithHash = "1#3") And Not (strCaseTypeSeparetedWithHash = "2#3") _
                                  And Not (strCaseTypeSeparetedWithHash = "4#3") And Not (strCaseTypeSeparetedWithHash = "5#3") _
                                  And Val(dsProposalhistory.Rows(i).Item("State")) = clsEnums.enProposalState.Closed _
                                  And Not (Val(dsProposalhistory.Rows(i).Item("ProposalID")) = objProposal.ProposalID) Then
                                    strModifyDate = CType(0, String)
                                    iProposalID = Val(dsProposalhistory.Rows(i).Item("ProposalID"))
                                End If

                                If iChangeCaseType = CInt(clsEnums.enCaseType.New_Construction) _
                                 And Not (strCaseTypeSeparetedWithHash = "2#1") And Not (strCaseTypeSeparetedWithHash = "4#1") _
                                 And Not (strCaseTypeSeparetedWithHash = "5#1") And Val(dsProposalhistory.Rows(i).Item("State")) = clsEnums.enProposalState.Closed _
                                  And Not (Val(dsProposalhistory.Rows(i).Item("ProposalID")) = objProposal.ProposalID) Then
                                    strModifyDate = CType(clsEnums.enCaseType.New_Construction, String)
                                    iProposalID = Val(dsProposalhistory.Rows(i).Item("ProposalID"))
                                End If

                                If iChangeCaseType = CInt(clsEnums.enCaseType.Additional_Construction) _
                                And Not (strCaseTypeSeparetedWithHash = "4#2") And Not (strCaseTypeSeparetedWithHash = "5#2") _
                                 And Val(dsProposalhistory.Rows(i).Item("State")) = clsEnums.enProposalState.Closed _
                                  And Not (Val(dsProposalhistory.Rows(i).Item("ProposalID")) = objProposal.ProposalID) Then
                                    strModifyDate = CType(clsEnums.enCaseType.Additional_Construction, String)
                                    iProposalID = Val(dsProposalhistory.Rows(i).Item("ProposalID"))
                                End If

                                If iChangeCaseType = CInt(clsEnums.enCaseType.Partial_Occupancy_Certificate) _
                                And Val(dsProposalhistory.Rows(i).Item("State")) = clsEnums.enProposalState.Closed _
                               And Not (Val(dsProposalhistory.Rows(i).Item("ProposalID")) = objProposal.ProposalID) Then
                                    strModifyDate = CType(clsEnums.enCaseType.Partial_Occupancy_Certificate, String)
                                    iProposalID = Val(dsProposalhistory.Rows(i).Item("ProposalID"))
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        objPreviousSanctionData = New RALNETEC.BPAMS.LORRETORPreviousSanctionData()
        ' iProposalID is still 0 when no history row qualified or the case is not a name change.
        ' The proposal's own previous sanction is then read.
        If iProposalID > 0 Then
            objPreviousSanctionData.GetPreviousSanctionData(iProposalID, 0)
        Else
            objPreviousSanctionData.GetPreviousSanctionData(objProposal.ProposalID, 0)
        End If
        Try
            ' A PrevSanctionID of 0 means no sanction data is stored yet. The proposal's
            ' DwgScrutinyDate is reset to a fixed placeholder date, all sanction data is saved
            ' through BPAMSCommon, and the record is read again. Failures are logged and the
            ' method continues with whatever was loaded.
            If objPreviousSanctionData.PrevSanctionID = 0 Then
                Dim objDCR As RALNETEC.BPAMS.BP_Proposal_Status
                objDCR = New RALNETEC.BPAMS.BP_Proposal_Status
                objDCR.GetByProcessID(objProposal.ProposalID, "TCDataSource")
                objDCR.DwgScrutinyDate = "01/01/1900"
                objDCR.Update()
                Dim objCalData As New BPAMSCommon
                objCalData.SaveAllSanctionData(objProposal.ProposalID, objPage)
                If iProposalID > 0 Then
                    objPreviousSanctionData.GetPreviousSanctionData(iProposalID, 0)
                Else
                    objPreviousSanctionData.GetPreviousSanctionData(objProposal.ProposalID, 0)
                End If
            End If
        Catch ex As Exception
            clsFunctions.ErrorLog(Now, "BELRIDEX", "commonfunction", "calAllSanctionData", ex.Message)
        End Try
        If Not objPreviousSanctionData Is Nothing Then
            With objPreviousSanctionData
                iplineArea = .GrossPlotAreaMini
                ' The stored gross plot area is multiplied by 10.763 before it goes into field 0.
                ' An area of 200 becomes 2152.6, which is the value compared with the plot-area
                ' threshold in reCheckPermission.
                iplineArea = iplineArea * 10.763
                strUseType = .BuildingUseGroup
            End With
        End If

        ads = New DataSet
        objSancBuildingFloor = New RALNETEC.BPAMS.LORRETORSanctBuildingFloor()
        iPrevSanctionID = objPreviousSanctionData.PrevSanctionID
        ads = objSancBuildingFloor.GetSanctionBuildingDetailsAll(iPrevSanctionID, _
                                clsEnums.enUnitType.Building, -1, -1, "", SortOrder.Ascending, False, 0, 0, "")
        iNewExistFlr = 0
        iProposed_Floors = 0
        If Not objSancBuildingFloor Is Nothing Then
            ' For each sanctioned building row, the last "+" segment of FloorNo, with the word
            ' "Floor" removed, is added to iFloors. Rows "G+2" and "G+3" give 5. dFlrNo keeps the
            ' largest BuildingHeight. Proposed_Floors is summed into iNewExistFlr and
            ' Existing_Floors into iProposed_Floors. Blank cells are skipped. sBuildingUse ends up
            ' as the use of the last row read.
            For iBuildingCount = 0 To ads.Tables(0).Rows.Count - 1
                strBuilding = Split(ads.Tables(0).Rows(iBuildingCount).Item("FloorNo"), "+")
                sBuildingUse = ads.Tables(0).Rows(iBuildingCount).Item("BuildingUse")
                If Not (sBuildingUse.Trim = "") Then
                    sBuildingUse = ads.Tables(0).Rows(iBuildingCount).Item("BuildingUse").ToString
                ElseIf Not ads.Tables(0).Rows(iBuildingCount).Item("BuildingUse").ToString.Trim = "" Then
                    If Not ads.Tables(0).Rows(iBuildingCount).Item("BuildingUse").ToString.Trim = "Residential" Or Not ads.Tables(0).Rows(iBuildingCount).Item("BuildingUse").ToString.Trim = "Commercial" Then
                        sBuildingUse = ads.Tables(0).Rows(iBuildingCount).Item("BuildingUse").ToString
                    End If
                End If
                If strBuilding.Length > 1 Then
                    If Not iFloors = 0 Then
                        If Not strBuilding(strBuilding.Length - 1).Trim = "" Then
                            iFloors = iFloors + Val(strBuilding(strBuilding.Length - 1).Replace("Floor", ""))
                        End If
                    Else
                        If Not strBuilding(strBuilding.Length - 1).Trim = "" Then
                            iFloors = Val(strBuilding(strBuilding.Length - 1).Replace("Floor", ""))
                        End If
                    End If
                End If
                If Not dFlrNo = 0 Then
                    If Not ads.Tables(0).Rows(iBuildingCount).Item("BuildingHeight").ToString.Trim = "" Then
                        If CDbl(ads.Tables(0).Rows(iBuildingCount).Item("BuildingHeight")) > dFlrNo Then
                            dFlrNo = CDbl(ads.Tables(0).Rows(iBuildingCount).Item("BuildingHeight"))
                        End If
                    End If
                Else
                    If Not ads.Tables(0).Rows(iBuildingCount).Item("BuildingHeight").ToString.Trim = "" Then
                        dFlrNo = CDbl(ads.Tables(0).Rows(iBuildingCount).Item("BuildingHeight"))
                    End If
                End If
                If Not iNewExistFlr = 0 Then
                    If Not ads.Tables(0).Rows(iBuildingCount).Item("Proposed_Floors").ToString.Trim = "" Then
                        iNewExistFlr = iNewExistFlr + CDbl(ads.Tables(0).Rows(iBuildingCount).Item("Proposed_Floors"))
                    End If
                Else
                    If Not ads.Tables(0).Rows(iBuildingCount).Item("Proposed_Floors").ToString.Trim = "" Then
                        iNewExistFlr = CDbl(ads.Tables(0).Rows(iBuildingCount).Item("Proposed_Floors"))
                    End If
                End If
                If Not iProposed_Floors = 0 Then
                    If Not ads.Tables(0).Rows(iBuildingCount).Item("Existing_Floors").ToString.Trim = "" Then
                        iProposed_Floors = iProposed_Floors + CDbl(ads.Tables(0).Rows(iBuildingCount).Item("Existing_Floors"))
                    End If
                Else
                    If Not ads.Tables(0).Rows(iBuildingCount).Item("Existing_Floors").ToString.Trim = "" Then
                        iProposed_Floors = CDbl(ads.Tables(0).Rows(iBuildingCount).Item("Existing_Floors"))
                    End If
                End If
            Next
        End If

        ' A name-change case that found no earlier proposal recomputes the summary from its own
        ' data. The area uses the factor 10.764, so 200 gives 2152.8. The use group comes from the
        ' plot's land use when it is empty. iFloors becomes the largest BuildingFloors among the
        ' building details.
        If CDbl(objProposal.CaseType) = CaseType.NameChange And iProposalID = 0 Then
            iplineArea = objProposal.PlotArea * 10.764
            sBuildingUse = ""
            If strUseType = "" Then
                objMyNewColonyDetail = New RALNETEC.BPAMS.BP_ColonyPlots
                objMyNewColonyDetail.GetMyDetail(objProposal.GutNo, "TCDataSource")
                objMisc = New RALNETEC.BPAMS.BP_Misc
                objMisc.GetMyDetail(objMyNewColonyDetail.LandUse, "TCDataSource")
                strUseType = objMisc.Description
            End If
            objCalreraBuildingHead = New RALNETEC.BPAMS.CALRERABuildingHead()
            objCalreraBuildingDetail = New RALNETEC.BPAMS.CALRERABuildingDetails()
            objCalreraBuildingHead.GetBuildingHead(objProposal.ProposalID)
            With objCalreraBuildingHead
                For iFloor = 0 To objCalreraBuildingHead.objBuildingDetails.Count - 1
                    objCalreraBuildingDetail = objCalreraBuildingHead.objBuildingDetails.Item(iFloor)
                    strFloorUseType = getNameUSe(objCalreraBuildingDetail.BuildingUse)

                    ' The first non-empty floor use is taken. Any later use other than
                    ' "Residential" or "Commercial" replaces it, so one mixed or special use
                    ' decides the summary's building use.
                    If sBuildingUse = "" Then
                        sBuildingUse = strFloorUseType
                    ElseIf Not strFloorUseType = "" Then
                        If Not strFloorUseType = "Residential" AndAlso Not strFloorUseType = "Commercial" Then
                            sBuildingUse = strFloorUseType
                        End If
                    End If

                    If Not iFloors = 0 Then
                        If Not objCalreraBuildingDetail.BuildingFloors.ToString.Trim = "" Then
                            If objCalreraBuildingDetail.BuildingFloors > iFloors Then
                                iFloors = objCalreraBuildingDetail.BuildingFloors
                            End If
                        End If
                    Else
                        If Not objCalreraBuildingDetail.BuildingFloors.ToString.Trim = "" Then
                            iFloors = objCalreraBuildingDetail.BuildingFloors
                        End If
                    End If

                Next
            End With
        End If

        strCaseTypeSeparetedWithHash = ""
        ' Example result: "2152.6#5#Residential#12#3#R1#2". That is the area, summed floors, use,
        ' maximum height, summed proposed floors, use group and summed existing floors. The
        ' positions must stay in step with the parsing in reCheckPermission.
        strCaseTypeSeparetedWithHash = iplineArea & "#" & iFloors & "#" & sBuildingUse & "#" & dFlrNo & "#" & iNewExistFlr & "#" & strUseType & "#" & iProposed_Floors
        Return strCaseTypeSeparetedWithHash
    End Function
    ''' <summary>
    ''' Returns the Description of the miscellaneous master record with this id, or "" when the
    ''' object is Nothing. calAllSanctionData uses it to turn a floor's BuildingUse id into text
    ''' such as "Residential".
    ''' </summary>
    Public Function getNameUSe(ByVal iID As Integer) As String
        Dim ds As DataSet
        Dim str As String = ""
        Dim objMisc As RALNETEC.BPAMS.BP_Misc
        Dim strUseGroup As String = ""
        objMisc = New RALNETEC.BPAMS.BP_Misc
        objMisc.GetMyDetail(iID, "TCDataSource")
        If Not objMisc Is Nothing Then
            str = objMisc.Description
        End If
        Return str
    End Function
#End Region

#Region "set Next Post ID for Drawing Pass IN Rule"
    ''' <summary>
    ''' Loads the message document identified by the query-string MsgID and hands its current
    ''' workflow sequence to the appendix record. The appendix record then works out and stores the
    ''' next post and designation.
    ''' </summary>
    Private Sub setNextPostID(ByVal objProposalAppendix As RALNETEC.BPAMS.ProposalAppendixA, ByVal objProposalStatus As BP_Proposal_Status)

        Dim objMsg As New VMsgDocument
        objMsg.GetDocumentById(MsgID)
        objProposalAppendix.setNext_PostID_DesignationID(objMsg.CurrentSequence)

    End Sub
    ''' <summary>
    ''' Returns "PostID,DesignationID,Level" for the workflow step after or before iCurrentSequence.
    ''' The direction depends on whether iEvent is iSend. The first workflow template for the
    ''' proposal's area (and ward when IsFlowBasedOnWard is "1") is used. Each part is 0 when
    ''' nothing is found, giving "0,0,0". Under the illegal-colony flow, a legal colony takes its
    ''' post from the head-office employee list instead.
    ''' </summary>
    Private Function getNext_PostID_DesignationID_FlowSequence(ByVal objProposal As ProposalAppendixA, ByVal iCurrentSequence As Integer, ByVal iEvent As BPAMSCommon.enSendProposal) As String

        Dim ds As DataSet
        Dim iPostID As Integer = 0
        Dim iCurrentLevel As Integer
        Dim iNextLevel As Integer = 0
        Dim iDesignationID As Integer = 0
        Dim objTWorkFlow As clsWorkFlowTemplate
        objTWorkFlow = New clsWorkFlowTemplate

        Dim iCurrentZoneID, iWorkType As Integer
        Dim bIfIllegalCol As Boolean = False

        If Trim(Config_Session.GetConfigValue("isIllegalColonyFlow")).ToUpper = "YES" Then
            bIfIllegalCol = True
        End If
        If Trim(seConfigBPAMS.Config_Session.GetConfigValue("IsFlowBasedOnWard")) = "1" Then
            ds = objTWorkFlow.GetAllWorkFlowTemplate(-1, -1, objProposal.AreaCode, objProposal.WardID, -1, -1, 0, 0, -1, -1)
        Else
            ds = objTWorkFlow.GetAllWorkFlowTemplate(-1, -1, objProposal.AreaCode, -1, -1, -1, 0, 0, -1, -1)
        End If


        If Not ds Is Nothing Then
            Dim objFlowDetails As RALNETEC.BPAMS.clsWorkFlowDetails
            objFlowDetails = New clsWorkFlowDetails
            Dim dsFlowDetails As DataSet
            ' iSend asks for the next level; every other event value asks for the previous level.
            ' Only the first returned row is used.
            If BPAMSCommon.enSendProposal.iSend = iEvent Then
                dsFlowDetails = objFlowDetails.GetFlowTemplateDetailsNextPrevious(RALNETEC.BPAMS.clsWorkFlowDetails.enNextPreviuos.Next_Level, iCurrentSequence, CInt(ds.Tables(0).Rows(0).Item("ID")), enWorkFlowTemplate.ProposalWorkFlowType, -1)

            Else
                dsFlowDetails = objFlowDetails.GetFlowTemplateDetailsNextPrevious(RALNETEC.BPAMS.clsWorkFlowDetails.enNextPreviuos.Previous_Level, iCurrentSequence, CInt(ds.Tables(0).Rows(0).Item("ID")), enWorkFlowTemplate.ProposalWorkFlowType, -1)
            End If

            If Not dsFlowDetails Is Nothing Then
                If dsFlowDetails.Tables(0).Rows.Count > 0 Then
                    iNextLevel = CInt(dsFlowDetails.Tables(0).Rows(0).Item("CurrentLevel"))
                    iPostID = CInt(dsFlowDetails.Tables(0).Rows(0).Item("PostID"))
                    iDesignationID = CInt(dsFlowDetails.Tables(0).Rows(0).Item("DesignationID"))

                    ' Check illegal Colony Flow
                    If bIfIllegalCol Then
                        Dim objColony As New BP_ColonyMaster()
                        Dim objPostArea As New CoServer.MstPostArea
                        Dim dsColonyDetail As DataSet
                        objColony.GetMyDetail(CLng(Val(objProposal.Sector)), clsEnums.enColonyType.ColonyType, 0, "")

                        ' For a legal colony, the first head-office employee holding the step's
                        ' designation replaces the template's post. The designation and level stay
                        ' as the template gave them.
                        If objColony.IsLegalType = clsEnums.enColonyLegalStatus.Legal Then
                            dsColonyDetail = objPostArea.getListOfEmp(CLng(Val(Config_Session.GetConfigValue("HeadOfficeID"))), CLng(Val(iDesignationID)), -1, -1)

                            If Not dsColonyDetail Is Nothing Then
                                If dsColonyDetail.Tables(0).Rows.Count > 0 Then
                                    iPostID = CType(dsColonyDetail.Tables(0).Rows(0).Item("PostID"), Integer)
                                End If
                            End If
                        End If
                        dsColonyDetail = Nothing
                        objColony = Nothing
                    End If

                End If
            End If

            objFlowDetails = Nothing
        End If



        objTWorkFlow = Nothing
        Dim strNextLevelIDIndexID() As String
        ' Assembling the parts with explicit comma elements gives, for post 45, designation 7 and
        ' level 3, the text "45,7,3".
        strNextLevelIDIndexID = New String(4) {}
        strNextLevelIDIndexID(0) = iPostID
        strNextLevelIDIndexID(1) = ","
        strNextLevelIDIndexID(2) = iDesignationID
        strNextLevelIDIndexID(3) = ","
        strNextLevelIDIndexID(4) = iNextLevel
        Return Trim(strNextLevelIDIndexID(0) & strNextLevelIDIndexID(1) & strNextLevelIDIndexID(2) & strNextLevelIDIndexID(3) & strNextLevelIDIndexID(4))

    End Function
    ''' <summary>
    ''' Picks the officer who should receive the case and returns "PostID-PersonID#DesignationID",
    ''' or "0-0#0" when no employee is found. The designation comes from a fixed setting for certain
    ''' organization codes, or from the next or previous workflow level chosen by the rejection
    ''' flags and the DCR-cell settings. Employees are then looked up by flow zone (falling back to
    ''' head office), by the 24-hour flow rule, and by the illegal-colony rule. Later lookups
    ''' overwrite earlier ones.
    ''' </summary>
    Public Function getPostExpertId(ByVal sOrgShortName As String, ByVal objProposal As RALNETEC.BPAMS.ProposalAppendixA, ByVal isStatus25 As Boolean, ByVal bIsDocRejecttion As Boolean) As String
        Dim objwftList As New RALNETEC.BPAMS.clsWorkFlowTemplate
        Dim dsListwf As DataSet
        Dim strPostIDExpertIDZbcId As String = "0-0#0"
        Dim bIsDraftsman As Boolean = False
        Dim objReadPostArea As New CoServer.MstPostArea
        Dim dsrdPostArea As New DataTable
        Dim bIfIllegalCol As Boolean = False
        If Trim(Config_Session.GetConfigValue("isIllegalColonyFlow")).ToUpper = "YES" Then
            bIfIllegalCol = True
        End If


        Dim iZonalID As Integer
        Dim iWardID As Integer
        Dim iDesignationID As Integer
        Dim iFlowZoneID As Integer

        ' The zone is always the proposal's area code. The ward id is used only when the flow is
        ' ward-based; otherwise -1 is passed.
        If Trim(Config_Session.GetConfigValue("IsFlowBasedOnWard")) = "1" Then
            iZonalID = objProposal.AreaCode
            iWardID = objProposal.WardID
        Else
            iZonalID = objProposal.AreaCode
            iWardID = -1
        End If

        ' Three organization codes skip the workflow template and take a designation from ZBCID or
        ' singlewin, searching employees in a fixed office, the head office or the proposal's
        ' area. dsListwf then stays Nothing, so iFlowZoneID stays 0 for the lookups that follow.
        If sOrgShortName = "FENMETRO" Then
            iDesignationID = CInt(Config_Session.GetConfigValue("ZBCID"))
            dsrdPostArea = objReadPostArea.getListOfEmp("1", iDesignationID, -1, -1).Tables(0)
        ElseIf sOrgShortName = "FENRIVEX" Then
            iDesignationID = CInt(Config_Session.GetConfigValue("singlewin"))
            dsrdPostArea = objReadPostArea.getListOfEmp(Config_Session.GetConfigValue("HeadOfficeID"), iDesignationID, -1, -1).Tables(0)
        ElseIf sOrgShortName = "ZALVERO" Then
            iDesignationID = CInt(Config_Session.GetConfigValue("ZBCID"))
            dsrdPostArea = objReadPostArea.getListOfEmp(Val(objProposal.AreaCode), iDesignationID, -1, -1).Tables(0)
        ElseIf sOrgShortName = "MP_RENVAREL" Then
            If bIsDocRejecttion = True Then
                dsListwf = objwftList.GetNextflowlevel(-1, -1, iZonalID, iWardID, -1, -1, 0, 0, clsEnums.enNext_Preview_Flow.NextFlow, 0, -1, -1)
            Else
                dsListwf = objwftList.GetNextflowlevel(-1, -1, iZonalID, iWardID, -1, -1, 0, 0, clsEnums.enNext_Preview_Flow.PreviousFlow, 0, -1, -1)
            End If
        Else
            ' For the remaining organizations, a status-25 document rejection or a document
            ' rejection moves to the next flow level. Otherwise the DCR sub-engineer setting
            ' selects its own level type, the building-clerk setting selects the next level, and
            ' the default is the previous level.
            If isStatus25 = True Then ' document rejection case
                dsListwf = objwftList.GetNextflowlevel(-1, -1, iZonalID, iWardID, -1, -1, 0, 0, clsEnums.enNext_Preview_Flow.NextFlow, 0, -1, -1)
            Else
                If bIsDocRejecttion = True Then
                    dsListwf = objwftList.GetNextflowlevel(-1, -1, iZonalID, iWardID, -1, -1, 0, 0, clsEnums.enNext_Preview_Flow.NextFlow, 0, -1, -1)
                Else
                    If Trim(Config_Session.GetConfigValue("isSubEngBeforeDCRCellActive")) = "1" Then
                        dsListwf = objwftList.GetNextflowlevel(-1, -1, iZonalID, iWardID, -1, -1, 0, 0, clsEnums.enNext_Preview_Flow.DCRSubEngToJudge, 0, -1, -1)
                    ElseIf Trim(Config_Session.GetConfigValue("isBClerkAfterDCRCellActive")) = "1" Then
                        dsListwf = objwftList.GetNextflowlevel(-1, -1, iZonalID, iWardID, -1, -1, 0, 0, clsEnums.enNext_Preview_Flow.NextFlow, 0, -1, -1)
                    Else
                        dsListwf = objwftList.GetNextflowlevel(-1, -1, iZonalID, iWardID, -1, -1, 0, 0, clsEnums.enNext_Preview_Flow.PreviousFlow, 0, -1, -1)
                    End If
                End If
            End If
        End If
        ' When a level is found, its designation replaces any set above. The flow zone is its
        ' ZoneID, or its WardID when the flow is ward-based.
        If Not dsListwf Is Nothing Then
            If dsListwf.Tables(0).Rows.Count > 0 Then
                iDesignationID = CInt(dsListwf.Tables(0).Rows(0).Item("DesignationID"))
                iFlowZoneID = CInt(dsListwf.Tables(0).Rows(0).Item("ZoneID"))
                If Trim(Config_Session.GetConfigValue("IsFlowBasedOnWard")) = "1" Then
                    iFlowZoneID = CInt(dsListwf.Tables(0).Rows(0).Item("WardID"))
                End If
            End If
        End If
        ' Outside the illegal-colony flow, employees are searched in the flow zone first. If none
        ' are found the search is repeated in the head office, and this replaces any list built
        ' earlier.
        If bIfIllegalCol = False Then
            dsrdPostArea = objReadPostArea.getListOfEmp(iFlowZoneID, iDesignationID, -1, -1).Tables(0)
            If dsrdPostArea.Rows.Count = 0 Then
                dsrdPostArea = objReadPostArea.getListOfEmp(Config_Session.GetConfigValue("HeadOfficeID"), iDesignationID, -1, -1).Tables(0)
            End If
        End If
        ' With 24HrFlow "yes" (any case), a case sub-type "0" whose colony flow type is 0 is sent
        ' to the BIHID designation in the proposal's area. It is switched to the head office when
        ' the single-zone setting is 1, the document is not checked out, and the head office has
        ' such an employee.
        If Config_Session.GetConfigValue("24HrFlow").Trim().ToLower() = "yes" Then
            If Trim(objProposal.CaseSubType) = "0" Then
                Dim objColony As New BP_ColonyMaster()
                If objColony.CheckFlowTypeForColony(Val(objProposal.Sector), -1) = 0 Then
                    iDesignationID = CInt(Config_Session.GetConfigValue("BIHID"))
                    dsrdPostArea = objReadPostArea.getListOfEmp(Val(objProposal.AreaCode), iDesignationID, -1, -1).Tables(0)

                    Dim strHODProposal As String = Config_Session.GetConfigValue("24HrSingleZoneFlow")
                    If Not strHODProposal = "" Then
                        If Val(strHODProposal) = 1 Then
                            Dim objMsg As New VMsgDocument()
                            objMsg = objMsg.GetDocumentById(objProposal.DocID, 0)

                            If Not objMsg.IsCheckedOut = clsCheckOutState.CheckedOut Then
                                Dim dtHODflow As New DataTable
                                dtHODflow = objReadPostArea.getListOfEmp(Val(Config_Session.GetConfigValue("HeadOfficeID")), iDesignationID, -1, -1).Tables(0)
                                If Not dtHODflow Is Nothing Then
                                    If dtHODflow.Rows.Count > 0 Then
                                        dsrdPostArea = dtHODflow
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If
            End If
        End If
        If bIfIllegalCol Then
            Dim objColony As New BP_ColonyMaster()
            objColony.GetMyDetail(CLng(Val(objProposal.Sector)), clsEnums.enColonyType.ColonyType, 0, "")

            If objColony.IsLegalType = clsEnums.enColonyLegalStatus.Legal Then
                ' For one organization code, when the designation equals DMID, a legal colony is
                ' routed to one of two configured draftsmen depending on which section's zone list
                ' contains the flow zone. bIsDraftsman then stops the employee list from
                ' overwriting that result.
                If sOrgShortName = "MP_DORVIMEX" And Val(iDesignationID) = Val(Config_Session.GetConfigValue("DMID")) Then
                    If (BPAMSCommon.checkIDAvailable(iFlowZoneID, Config_Session.GetConfigValue("sZoneIDsSection1"))) = True Then
                        strPostIDExpertIDZbcId = Config_Session.GetConfigValue("IllegalDraftsman1_PostID") & "-" & Config_Session.GetConfigValue("IllegalDraftsman1_PersonID") & "#" & iDesignationID
                        bIsDraftsman = True
                    ElseIf (BPAMSCommon.checkIDAvailable(iFlowZoneID, Config_Session.GetConfigValue("sZoneIDsSection2"))) = True Then
                        strPostIDExpertIDZbcId = Config_Session.GetConfigValue("IllegalDraftsman2_PostID") & "-" & Config_Session.GetConfigValue("IllegalDraftsman2_PersonID") & "#" & iDesignationID
                        bIsDraftsman = True
                    End If
                Else
                    dsrdPostArea = objReadPostArea.getListOfEmp(CLng(Val(Config_Session.GetConfigValue("HeadOfficeID"))), iDesignationID, -1, -1).Tables(0)
                End If
            Else
                dsrdPostArea = objReadPostArea.getListOfEmp(iFlowZoneID, iDesignationID, -1, -1).Tables(0)
            End If
            objColony = Nothing
        End If
        ' Only the first employee row is used. With post 45, person 301 and designation 7 the
        ' result is "45-301#7". An empty list keeps "0-0#0" or the draftsman value.
        If bIsDraftsman = False Then
            If dsrdPostArea.Rows.Count > 0 Then
                strPostIDExpertIDZbcId = dsrdPostArea.Rows(0).Item("PostID") & "-" & dsrdPostArea.Rows(0).Item("PersonID") & "#" & iDesignationID
            End If
        End If
        Return strPostIDExpertIDZbcId
    End Function
#End Region
End Class
