' Builds a tabbed page for one building-permit proposal. On first load it reads the query string
' through read-only properties, fills the file number, applicant, date and scrutiny status from
' the proposal record, and shows or hides tabs based on the applicant-user session check and
' configuration flags. setFrameSrc then points each tab's iframe at its child page, passing the
' same query values on, and sets up the toolbar. For reviewers in mode 1, getApprovalTimeLimit
' compares the days elapsed since the message's inward date, less holidays, with a day limit that
' getNoOfDays takes from configuration. A shared script method returns sub-use options as two
' pipe-joined lists.
Imports CSWorkFlow
Imports CoServer.BpamsClient
Imports RALNETEC.BPAMS
Imports CoServer
Imports HRMS.Expert
Imports System.Web.Services.WebService
Imports System.Web.Script.Services
Imports System.Web.Services

Public Class ApplicationFrm
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Val turns a missing or non-numeric "iID" into 0 rather than throwing. The same value goes to
    ''' the child frames as iId or iMessageId and to the message-flow lookup.
    ''' </summary>
    Public ReadOnly Property DocID() As Integer
        Get
            Return Val(Request.QueryString("iID"))
        End Get
    End Property

    Public ReadOnly Property iVal() As Integer
        Get
            Return Val(Request.QueryString("iVal"))
        End Get
    End Property

    Public ReadOnly Property Mode() As Integer
        Get
            Return Val(Request.QueryString("mode"))
        End Get
    End Property

    Public ReadOnly Property ProposalID() As Integer
        Get
            Return Val(Request.QueryString("iProposalID"))
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other numeric properties, this one uses CType: an absent value converts to 0, but
    ''' non-numeric text raises an exception. Its only readers are the toolbar setup and the
    ''' time-limit lookup.
    ''' </summary>
    Public ReadOnly Property FlowId() As Integer
        Get
            Return CType(Request.QueryString("FlowId"), Integer)
        End Get
    End Property

    ''' <summary>
    ''' When FlowType is absent, LCase gives an empty string, so the plinth, occupancy and habitable
    ''' checks all come out false.
    ''' </summary>
    Public ReadOnly Property FlowType() As String
        Get
            Return Request.QueryString("FlowType")
        End Get
    End Property

    Public ReadOnly Property sTrack() As String
        Get
            Return Request.QueryString("sTrack")
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Try
            ' Any exception in this block is shown in lblApprovalTimeLimit, so a page left with
            ' only part of its setup done says so.
            If Not IsPostBack Then
                HdnArchDsgId.Value = 0
                ' The incoming error text is HTML-encoded so any markup in it is shown as text,
                ' not rendered.
                lblApprovalTimeLimit.Text = Server.HtmlEncode(Request.QueryString("sError"))
                ' For iVal 2 or 0, the area tab is hidden when tabLandDetailShowHide equals 1 and
                ' shown otherwise. For any other iVal it keeps its markup visibility.
                If (iVal = 2 Or iVal = 0) Then 'Show User Remark Button & Payment Detail Button
                    If Val(seConfigBPAMS.Config_Session.GetConfigValue("tabLandDetailShowHide")) = 1 Then
                        Me.tabAreaDetails.Visible = False
                    Else
                        Me.tabAreaDetails.Visible = True
                    End If
                End If
                ' These hidden fields hold optional override pages that setFrameSrc uses instead
                ' of the default pages. An empty value means the default is used.
                hidCleintProposalPath.Value = BPAMSCommon.getClientPath("ApplicationFrm", BpamsCommonCaption.ClientPath.ApplicationFrm)
                ' The field is assigned only when the trimmed path is non-empty, so otherwise it
                ' keeps its markup value.
                If Val(Len(Trim(BPAMSCommon.getClientPath("PlotDetails", BpamsCommonCaption.ClientPath.PlotDetails)))) > 0 Then
                    hidClientPathPlotDetails.Value = BPAMSCommon.getClientPath("PlotDetails", BpamsCommonCaption.ClientPath.PlotDetails)
                Else
                End If
                If Val(Len(Trim(BPAMSCommon.getClientPath("LandAreaDetails", BpamsCommonCaption.ClientPath.LandAreaDetails)))) > 0 Then
                    hidClientPathLandAreaDetails.Value = BPAMSCommon.getClientPath("LandAreaDetails", BpamsCommonCaption.ClientPath.LandAreaDetails)
                Else
                End If
                If ProposalID > 0 Then
                    Dim objProject As New B_ProjectDetails
                    objProject.GetDetailById(B_ProjectDetails.enGetByID.iProjNo, ProposalID, "TCDataSource")
                    hdnProposal.Value = objProject.ProposalId
                    dvFileInfo.Visible = True
                    ' A blank file number falls back to the temporary number.
                    If Trim(objProject.FileNo) <> String.Empty Then
                        lblFileNo.InnerText = objProject.FileNo
                    Else
                        lblFileNo.InnerText = objProject.TempNo
                    End If
                    ' Case type is stored before setFrameSrc runs, because the documents frame and
                    ' the toolbar both read it from this field.
                    hidCaseType.Value = objProject.CaseType
                    hidArcId.Value = objProject.ApplicantId
                    Dim objExpert As New HRMS.Expert
                    objExpert.GetByID(objProject.ApplicantId)
                    ' Each "$" in the name becomes a space, so "A$B" with registration R displays
                    ' as "A B(R)".
                    lblApplicant.InnerText = Replace(objExpert.Name, "$", " ") + "(" + objExpert.RegistrationNo + ")"
                    lblProposalDt.InnerText = fnCommon.convertdate(objProject.ProposalDate)
                    Dim objProposalStatus As New BP_Proposal_Status
                    objProposalStatus.GetByProcessID(ProposalID, "TCDataSource")
                    If (Not (objProposalStatus Is Nothing)) Then
                        ' Sub-status 44 or 58 shows done, 39, 40, 45 or 48 shows failed, and any
                        ' other value shows pending.
                        Select Case objProposalStatus.DwgSubStatus
                            Case 44, 58
                                lblStatus.InnerText = "Scrutiny Done"
                            Case 39, 40, 45, 48
                                lblStatus.InnerText = "Drawing Failed In Rules"
                            Case Else
                                lblStatus.InnerText = "Scrutiny Pending"
                        End Select
                    End If
                    ' In mode 1, an applicant user sees the certification text, or nothing when
                    ' HidedefaultAlert is positive. Every other user gets the deadline message
                    ' from getApprovalTimeLimit.
                    If Mode = 1 Then
                        If BPAMSCommon.checkIDAvailable(seConfigBPAMS.Config_Session.get_SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ApplicantUserName), seConfigBPAMS.Config_Session.GetConfigValue("ApplicantIDs")) Then
                            If Val(seConfigBPAMS.Config_Session.GetConfigValue("HidedefaultAlert")) > 0 Then
                                lblApprovalTimeLimit.Text = ""
                            Else
                                lblApprovalTimeLimit.Text = "I hereby certify that the details are correct and there is no misrepresentation of facts in the drawing and documents so submitted."
                            End If
                        Else
                            getApprovalTimeLimit()
                        End If
                    End If
                    If LCase(FlowType) = "plinth" Or LCase(FlowType) = "occupancy" Or LCase(FlowType) = "habitable" Then
                        PaymentDetails.Visible = False
                        liPaymentDetails.Visible = False
                        dvFileInfo.Visible = False
                    Else
                        dvFileInfo.Visible = True
                    End If
                Else
                    ' Without a proposal id there is no record to show, so the detail tabs are
                    ' disabled and the toolbar is hidden.
                    liApplicantInfo.Disabled = True
                    liBuildingDetails.Disabled = True
                    liDocuments.Disabled = True
                    liDrawings.Disabled = True
                    liPlotDetails.Disabled = True
                    liUsersRemark.Visible = False
                    liAreaDetails.Disabled = True
                    liAreaDetails.Visible = False
                    dvFileInfo.Visible = False
                    liProposalFlow.Visible = False
                    liPaymentDetails.Visible = False
                    dvToolbar.Visible = False
                End If
                ' Reviewer-only tabs are hidden for applicant users. The later assignments then
                ' win: payment returns when showPaymentDetail is positive and a proposal exists,
                ' and remarks plus payment return whenever Mode exceeds 1.
                If BPAMSCommon.checkIDAvailable(seConfigBPAMS.Config_Session.get_SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ApplicantUserName), seConfigBPAMS.Config_Session.GetConfigValue("ApplicantIDs")) Then
                    liProposalFlow.Visible = False
                    liPaymentDetails.Visible = False
                    liUsersRemark.Visible = False
                    lblScrutiny.Visible = False
                    lblStatus.Visible = False
                    If Val(seConfigBPAMS.Config_Session.GetConfigValue("showPaymentDetail")) > 0 Then
                        If ProposalID > 0 Then
                            liPaymentDetails.Visible = True
                        Else
                            liPaymentDetails.Visible = False
                        End If
                    End If
                    If Mode > 1 Then
                        liUsersRemark.Visible = True
                        liPaymentDetails.Visible = True
                    End If
                    HdnArchDsgId.Value = 1
                End If
                ' When IsProposalFlowShow is positive, the flow tab depends only on Mode being
                ' above 0. This overrides the earlier hides, including the one for applicant
                ' users.
                If Val(seConfigBPAMS.Config_Session.GetConfigValue("IsProposalFlowShow")) > 0 Then
                    If Mode > 0 Then
                        liProposalFlow.Visible = True
                    Else
                        liProposalFlow.Visible = False
                    End If
                End If
                ' Must run after the hidden path and case-type fields are filled, because it reads
                ' them to build the frame URLs.
                setFrameSrc()
                ucPaymentList.Proposalid = ProposalID
                ' With no configured client path, the default payment-list XML is used.
                If Trim(BPAMSCommon.getClientPath("PaymentList", BpamsCommonCaption.ClientPath.PayList)) = "" Then
                    ucPaymentList.XMLPath = "../DataServices/PaymentList.xml"
                Else
                    ucPaymentList.XMLPath = BPAMSCommon.getClientPath("PaymentList", BpamsCommonCaption.ClientPath.PayList)
                End If
                ucPaymentList.ServicePath = "../DataServices/WS_PaymentList.asmx"
                ucPaymentList.PayOnlineColmShowHide = HdnArchDsgId.Value
            End If
        Catch ex As Exception
            ' Makes the message panel visible even when an earlier step had hidden it.
            dvApprovalTimeLimit.Visible = True
            lblApprovalTimeLimit.Text = Server.HtmlEncode(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Only FlowType and sTrack are URL-encoded, since they are free text. The other values are
    ''' integers and are appended as they are.
    ''' </summary>
    Private Sub setFrameSrc()

        Me.ifrmProjectInfo.Attributes.Add("src", "../../BpamsClient/Proposal/ProposalInfo.aspx?mode=" & Me.Mode & "&iProposalID=" & Me.ProposalID & "&iId=" & Me.DocID & "&FlowType=" & Server.UrlEncode(Me.FlowType) & "&iVal=" & Me.iVal & "&sTrack=" & Server.UrlEncode(Me.sTrack))
        ' An override path gets "?" plus the query appended, so it must not carry a query string
        ' of its own.
        If Trim(hidCleintProposalPath.Value) = "" Then
            Me.ifrmApplicantInfo.Attributes.Add("src", "ApplicantInfo.aspx?iProposalID=" & Me.ProposalID & "&mode=" & Me.Mode & "&FlowType=" & Server.UrlEncode(Me.FlowType) & "&iVal=" & Me.iVal & "&iId=" & Me.DocID)
        Else
            Me.ifrmApplicantInfo.Attributes.Add("src", Trim(hidCleintProposalPath.Value) & "?iProposalID=" & Me.ProposalID & "&mode=" & Me.Mode & "&FlowType=" & Server.UrlEncode(Me.FlowType) & "&iVal=" & Me.iVal & "&iId=" & Me.DocID)
        End If
        If Trim(hidClientPathPlotDetails.Value) = "" Then
            Me.IfrmPlotDetails.Attributes.Add("src", "../../BpamsClient/NonTechScrutiny/PlotDetails.aspx?iProposalID=" & Me.ProposalID & "&mode=" & Me.Mode & "&FlowType=" & Server.UrlEncode(Me.FlowType) & "&iVal=" & Me.iVal & "&iId=" & Me.DocID)
        Else
            Me.IfrmPlotDetails.Attributes.Add("src", Trim(hidClientPathPlotDetails.Value) & "?iProposalID=" & Me.ProposalID & "&mode=" & Me.Mode & "&FlowType=" & Server.UrlEncode(Me.FlowType) & "&iVal=" & Me.iVal & "&iId=" & Me.DocID)
        End If
        If Trim(hidClientPathLandAreaDetails.Value) = "" Then
            ' Unlike the other detail frames, the area frame receives no iId.
            Me.ifrmAreaDetails.Attributes.Add("src", "../CommonPages/PlotExtract.aspx?iProposalID=" & Me.ProposalID & "&mode=" & Me.Mode & "&FlowType=" & Server.UrlEncode(Me.FlowType) & "&iVal=" & Me.iVal)
        Else
            Me.ifrmAreaDetails.Attributes.Add("src", Trim(hidClientPathLandAreaDetails.Value) & "?iProposalID=" & Me.ProposalID & "&mode=" & Me.Mode & "&FlowType=" & Server.UrlEncode(Me.FlowType) & "&iVal=" & Me.iVal)
        End If
        Me.ifrmDrawings.Attributes.Add("src", "Drawings.aspx?iMessageId=" & Me.DocID & "&mode=" & Me.Mode & "&FlowType=" & Server.UrlEncode(Me.FlowType) & "&iVal=" & Me.iVal)
        ' Val makes an empty case-type field become 0 in the URL.
        Me.ifrmDocuments.Attributes.Add("src", "DocChklst.aspx?iProposalID=" & Me.ProposalID & "&iCaseType=" & Val(hidCaseType.Value) & "&mode=" & Me.Mode & "&FlowType=" & Server.UrlEncode(Me.FlowType) & "&iVal=" & Me.iVal & "&iId=" & Me.DocID)
        Me.ifrmBuildingDetails.Attributes.Add("src", "TG_Bldg.aspx?bReloadFrame=true&iProposalId=" & Me.ProposalID & "&mode=" & Me.Mode.ToString & "&FlowType=" & Server.UrlEncode(Me.FlowType) & "&iVal=" & Me.iVal & "&iId=" & Me.DocID)

        ifrmProposalFlow.Attributes.Add("src", "../commonpages/flowPage.aspx?MessageId=" & Me.DocID)
        IframeUsersRemark.Attributes.Add("src", "UsersRemark.aspx?iProposalID=" & Me.ProposalID & "&iMessageID=" & Me.DocID)

        If LCase(FlowType) = "plinth" Or LCase(FlowType) = "occupancy" Or LCase(FlowType) = "habitable" Then
        Else
        End If
        ' The toolbar is set up only when there is a proposal, iVal is not 3, and the flow type is
        ' none of the three names. Otherwise its properties stay unset.
        If Val(Me.ProposalID) > 0 Then
            If iVal = 3 Then
                If LCase(FlowType) = "plinth" Or LCase(FlowType) = "occupancy" Or LCase(FlowType) = "habitable" Then
                Else
                End If
            Else
                If LCase(FlowType) = "plinth" Or LCase(FlowType) = "occupancy" Or LCase(FlowType) = "habitable" Then
                Else
                    ' The toolbar layout is read from Toolbar.xml in the organisation's
                    ' configuration folder.
                    ToolbarControl.sPath = seConfigBPAMS.Config_Session.ORGConfigPhysicalPath() & "\" & "Toolbar.xml"
                    ToolbarControl.mode = Me.Mode

                    ToolbarControl.MessageID = Me.DocID
                    ToolbarControl.ProposalId = Me.ProposalID
                    ToolbarControl.FlowId = FlowId
                    ToolbarControl.Casetype = Val(hidCaseType.Value)
                    ToolbarControl.iVal = iVal
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Example: inward date the 1st and today the 11th gives 10 days; two holiday rows leave 8. A
    ''' limit of 15 shows "within 7 working days", while a limit of 8 or less shows overdue, since
    ''' equal counts as overdue. A limit of 0 hides the panel. Any exception is swallowed, leaving
    ''' the label as it was.
    ''' </summary>
    Private Sub getApprovalTimeLimit()
        Try
            Dim objMF As New VMsgFlow
            Dim objVRecordHoliday As New CoServer.VRecordHoliday
            Dim dtTemp As New DataTable
            Dim dtInwardDate As DateTime
            Dim dtCurDate As DateTime
            Dim intTotalWorkingDay As Integer
            Dim prevAppDay As Integer
            Dim LeftWorkingDay As Integer
            ' Loads the message flow for this document and flow so its inward date can be read.
            objMF.GetMessageFlowDetails(Me.DocID, -1, Me.FlowId)
            dtInwardDate = CType(objMF.InwardDate, Date)
            dtCurDate = Today.Date

            ' DateDiff counts calendar days; only dates returned by the holiday lookup are
            ' removed.
            intTotalWorkingDay = DateDiff(DateInterval.Day, dtInwardDate, dtCurDate)

            prevAppDay = getNoOfDays()
            ' Each returned row counts as one holiday between the inward date and today, and is
            ' subtracted from the elapsed days.
            dtTemp = objVRecordHoliday.GetHoliday(1, "", dtInwardDate, dtCurDate, "", "", "", "", "", "", "HolidayDate", True, "", "")
            If dtTemp.Rows.Count > 0 Then
                intTotalWorkingDay = intTotalWorkingDay - dtTemp.Rows.Count
            End If
            If prevAppDay > 0 Then
                If prevAppDay > intTotalWorkingDay Then
                    LeftWorkingDay = prevAppDay - intTotalWorkingDay
                    lblApprovalTimeLimit.Text = "Please forward or return the proposal within " & LeftWorkingDay & " working days."
                Else
                    lblApprovalTimeLimit.Text = "Your time limit has been overdue for this proposal."
                End If
            Else
                dvApprovalTimeLimit.Visible = False
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The ApprovalTimeLimit setting holds entries separated by "$#$", each written as days#group.
    ''' For example, "10#g1$#$15#g2" gives 15 for a user found only in g2. A later matching entry
    ''' overwrites an earlier one, and no match returns 0.
    ''' </summary>
    Private Function getNoOfDays() As Integer
        Dim IntNumberOfDays As Integer
        Dim strApplicationTimeLimit() As String

        strApplicationTimeLimit = Split(seConfigBPAMS.Config_Session.GetConfigValue("ApprovalTimeLimit"), "$#$")
        ' Split always returns at least one element, so the panel is always made visible here.
        ' getApprovalTimeLimit hides it again when the result is 0.
        If strApplicationTimeLimit.Length > 0 Then
            dvApprovalTimeLimit.Visible = True

            Dim strDetails() As String
            Dim strNoOfDays As String
            Dim i As Integer
            For i = 0 To strApplicationTimeLimit.Length - 1
                strDetails = Split(strApplicationTimeLimit(i), "#")
                ' Entries without a "#" have no group and are skipped.
                If strDetails.Length > 1 Then
                    Dim strGroup As String
                    strGroup = strDetails(1)
                    If BPAMSCommon.checkIDAvailable(seConfigBPAMS.Config_Session.get_SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ApplicantUserName), strGroup) Then
                        strNoOfDays = strDetails(0)
                        ' Non-numeric day text throws here; the exception reaches the caller's
                        ' Try, which suppresses it.
                        IntNumberOfDays = CType(strNoOfDays, Integer)
                    End If
                End If
            Next
        End If
        Return IntNumberOfDays
    End Function

    ''' <summary>
    ''' Callable from page script via HTTP GET. When isOne is true, parentId is forced to 1.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(UseHttpGet:=True)> _
    Public Shared Function fillSubUse(ByVal parentId As Integer, ByVal isOne As Boolean) As String
        If isOne Then
            parentId = 1
        End If
        Dim obj As New BP_Misc
        Dim ds As DataSet
        ' Only the first table of the returned set is read.
        ds = obj.GetMyDetailByParentId(parentId, "TCDataSource", -1)
        Dim sDescriptions As String
        Dim sIDs As String
        ' Both lists start with "|", so splitting either on "|" gives an empty first element
        ' followed by a "Select" placeholder with id 0. Rows (5,"A") and (7,"B") produce
        ' "|Select|A|B^@^|0|5|7". Descriptions must not contain "|" or "^@^", or the two lists
        ' fall out of step.
        sDescriptions = "|Select"
        sIDs = "|0"
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            sDescriptions += "|" + ds.Tables(0).Rows(i).Item("Description")
            sIDs += "|" + ds.Tables(0).Rows(i).Item("ID").ToString
        Next
        Return (sDescriptions + "^@^" + sIDs)
    End Function

End Class
