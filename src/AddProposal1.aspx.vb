Imports BPAMS.Common.BPAMSCommon
Imports System.Collections.Generic
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System
Imports System.IO

Imports seConfigBPAMS
Imports seConfigBPAMS.Web.Config


Imports seConfigBPAMS.Config_Session
Imports RALNETEC.BPAMS
Imports RALNETEC.BPAMS.BP_Proposal_Status
Imports CSWorkFlow.Record_Attachments
Imports RALNETEC
Imports CSMsgFLow

Imports CSMsgFLow.Message
Imports HRMS.Person
Imports CSMsgFLow.VMsgDocument
Imports RALNETEC.BPAMS.B_ProjectDetails

''' <summary>
''' An ASP.NET page for a multi-tab building proposal form, with two modes selected by iVal from the
''' query string. With iVal=1 it creates a new proposal; with iVal=2 it edits an existing one. On
''' the first request, Page_Load loads the proposal named by the iId query value and keeps its id,
''' edit flag and drawing status in hidden fields. It then sets up the tabs, toolbars and four
''' DocumentChecklist controls, and points each tab's iframe at a child page carrying those values.
''' Later postbacks read the hidden fields again instead of looking the proposal up anew. save_Click
''' runs saveAll, which creates the proposal record if it does not exist yet, then stores new
''' attachments, folders and the document checklist, and finally redirects. The download handlers
''' stream stored files straight to the response, and the AJAX "ChangeDocument" request reloads the
''' checklists for the case type held in txtCaseType.
''' </summary>
Public Class Addproposal1

    Inherits System.Web.UI.Page

    Protected WithEvents frmAddProposal As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents header1 As Global.BPAMS.Common.header
    Protected WithEvents lblerror As Global.System.Web.UI.WebControls.Label
    Protected WithEvents RadTabStrip1 As Global.Telerik.WebControls.RadTabStrip
    Protected WithEvents Tab3 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab2 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab4 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab5 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab6 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab1 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab8 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab7 As Global.Telerik.WebControls.Tab
    Protected WithEvents SeTb1 As Global.ralnetecControls.ralnetecControls.ToolBar
    Protected WithEvents btnSave As Global.ralnetecControls.ralnetecControls.ButtonItem
    Protected WithEvents btnBack As Global.ralnetecControls.ralnetecControls.ButtonItem
    Protected WithEvents RadMultiPage1 As Global.Telerik.WebControls.RadMultiPage
    Protected WithEvents PageViewMRTP As Global.Telerik.WebControls.PageView
    Protected WithEvents PageView4 As Global.Telerik.WebControls.PageView
    Protected WithEvents ifrmAttachment As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents ifrmAttachmentAdditional As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents PageView5 As Global.Telerik.WebControls.PageView
    Protected WithEvents ifrmDocuments As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents pnlDocControl As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents btnGetFolder As Global.System.Web.UI.HtmlControls.HtmlAnchor
    Protected WithEvents lblDocumentLabel As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DocumentChecklistMandatory As Global.BPAMS.Common.DocumentChecklist
    Protected WithEvents DocumentChecklistOptional As Global.BPAMS.Common.DocumentChecklist
    Protected WithEvents DocumentChecklistNoc As Global.BPAMS.Common.DocumentChecklist
    Protected WithEvents DocumentChecklistAffi As Global.BPAMS.Common.DocumentChecklist
    Protected WithEvents PageViewBuilding As Global.Telerik.WebControls.PageView
    Protected WithEvents IframeBuilding As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents buildingDet As Global.BPAMS.Common.UC_Tg_BldgDet
    Protected WithEvents PageViewDeneral As Global.Telerik.WebControls.PageView
    Protected WithEvents IframePlot As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents PageViewAreaDetails As Global.Telerik.WebControls.PageView
    Protected WithEvents IframeExtract As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents PageViewSite As Global.Telerik.WebControls.PageView
    Protected WithEvents IframeSite As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents PageViewNoc As Global.Telerik.WebControls.PageView
    Protected WithEvents IframeNoc As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager
    Protected WithEvents RadWindowManager1 As Global.Telerik.WebControls.RadWindowManager
    Protected WithEvents save As Global.System.Web.UI.WebControls.LinkButton
    ''' <summary>
    ''' Holds the raw "|"-separated DisableTabsOnCreate setting so client script can see which tabs
    ''' the server disabled.
    ''' </summary>
    Protected WithEvents hidDisableTabsOnCreate As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents txtDocumentCheckList As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents txtPaymentDetails As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidXmlFile As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidArchitectValue As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFileName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidChallanID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidPersonID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidTodaydate As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents ArchitectID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents txtCaseType As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' Proposal id for the whole page. It is set on first load when the proposal exists and
    ''' overwritten by saveAll after a new record is created. Every iframe URL, checklist and save
    ''' step reads it from here.
    ''' </summary>
    Protected WithEvents hidProposalId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDesgId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFileNo As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDwgStatus As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAttachmentNumber As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' Return link to ViewProposal.aspx, built once on first load. saveAll appends "&amp;sError="
    ''' to it when it redirects after an update.
    ''' </summary>
    Protected WithEvents hidCleintPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidCleintProposalPath As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' Architectural attachment file names joined by "$$$". Entry i lines up with entry i of
    ''' hidAllPath and hidAttachId, and an id of "0" marks a file that has not been saved yet.
    ''' </summary>
    Protected WithEvents hidAllName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAllPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAttachId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAutoDCRRunKey As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents DocAttachedxyz As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents Attached As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents DocAttached As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents hidiVal As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' Chooses which checklist DocAttachedxyz_Click downloads from: 1 mandatory, 4 NOC, 5
    ''' affidavit, and any other value optional.
    ''' </summary>
    Protected WithEvents hidFindDocIsMorO As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDocAttachRowID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFilePath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAttachedCnt As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidIsArchitectValid As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDeptID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDocFileName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDocAttachFilePath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents DocumentAttachRequired As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAtLeatOneManDocAttach As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidToolBar As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidShowProposalReceipt As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidProposalReceiptPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidCheckFlag As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidALLARELOrgCheck As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidEditFlag As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidSAllName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAllSPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidSAttachId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidStructuralDwgShowHide As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidSellingPurpose As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents trseTB21 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents seTB2 As Global.ralnetecControls.ralnetecControls.ToolBar
    Protected WithEvents ButtonItem1 As Global.ralnetecControls.ralnetecControls.ButtonItem
    Protected WithEvents ButtonItem2 As Global.ralnetecControls.ralnetecControls.ButtonItem
    Protected WithEvents trseTB22 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents Footer1 As Global.BPAMS.Common.footer

    ''' <summary>
    ''' Set in Page_Load: 1 for the six professional designations matched there, otherwise the
    ''' department id held in the session.
    ''' </summary>
    Dim iDepartmentID As Integer
    Dim iDesignationID As Integer
    Dim iCount As Integer
    ''' <summary>
    ''' Session user id, read on every load. saveAll uses it as the ApplicantId of a new proposal,
    ''' and the download handler uses it to look up the user's name.
    ''' </summary>
    Dim iSessionID As Long
    ''' <summary>
    ''' Mode selector from the query string: 1 creates a new proposal, 2 edits one. A missing key
    ''' converts to 0 and leaves the iVal-specific branches untaken. Text that is not numeric throws
    ''' InvalidCastException when read, and Page_Load's Catch then reports it.
    ''' </summary>
    Public ReadOnly Property iVal() As Integer
        Get
            Return Request.QueryString("iVal")
        End Get
    End Property
    ''' <summary>
    ''' The iId query value. It is the Proposal_ID key for every B_ProjectDetails lookup and the
    ''' message id passed to the attachment grids and the approved-drawing query.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return Request.QueryString("iId")
        End Get
    End Property
    Public ReadOnly Property FlowId() As Integer
        Get
            Return Request.QueryString("FlowId")
        End Get
    End Property
    ''' <summary>
    ''' Mode 1 sets hidIsArchitectValid to True on first load. The value is also copied into the
    ''' AddProposal and ViewProposal links.
    ''' </summary>
    Public ReadOnly Property Mode() As Integer
        Get
            Return Request.QueryString("mode")
        End Get
    End Property
    ''' <summary>
    ''' Text shown in lblerror after a redirect. saveAll passes it back in create mode as
    ''' "&amp;error=...".
    ''' </summary>
    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property

    ''' <summary>
    ''' Read through Val, so a missing or non-numeric value gives 0 instead of an exception.
    ''' </summary>
    Public ReadOnly Property iAttachCount() As Integer
        Get
            Return Val(Request.QueryString("iAttachCount"))
        End Get
    End Property
    ''' <summary>
    ''' ManDoc, OptDoc and AllDoc default to "Yes", "Yes" and "No" when absent. They are only passed
    ''' on into the ViewProposal return link.
    ''' </summary>
    Public ReadOnly Property ManDoc() As String
        Get
            If Request.QueryString("ManDoc") Is Nothing Then
                Return "Yes"
            End If
            Return Request.QueryString("ManDoc")
        End Get
    End Property
    Public ReadOnly Property OptDoc() As String
        Get
            If Request.QueryString("OptDoc") Is Nothing Then
                Return "Yes"
            End If
            Return Request.QueryString("OptDoc")
        End Get
    End Property
    Public ReadOnly Property AllDoc() As String
        Get
            If Request.QueryString("AllDoc") Is Nothing Then
                Return "No"
            End If
            Return Request.QueryString("AllDoc")
        End Get
    End Property
    ''' <summary>
    ''' Default column list for the ViewProposal link when the query string has none. It is the same
    ''' list that edit-flag mode forces on the checklists.
    ''' </summary>
    Public ReadOnly Property sDocVisibleColumn() As String
        Get
            If Request.QueryString("sDocVisibleColumn") Is Nothing Then
                Return "0,1,2,3,9"
            End If
            Return Request.QueryString("sDocVisibleColumn")
        End Get
    End Property
    Public ReadOnly Property DrawingState() As String
        Get
            Return Request.QueryString("DrawingState")
        End Get
    End Property
    Public ReadOnly Property iEditCheck() As String
        Get
            Return Request.QueryString("iEditCheck")
        End Get
    End Property
    ''' <summary>
    ''' Blank or whitespace gives 0. Any other value is converted implicitly, and 1 switches the
    ''' page into read-only behaviour: disabled grids, downloads only, no new documents.
    ''' </summary>
    Public ReadOnly Property EditFlag() As Integer
        Get
            If String.IsNullOrEmpty(Trim(Request.QueryString("iEditFlag"))) Then Return 0
            Return Request.QueryString("iEditFlag")
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Page initialisation runs first, before any control or session value is read.
            IniPage(Me.Page, "")
            SeTb1.ImagePath = Config_Session.ImagePath & "/icons"
            seTB2.ImagePath = Config_Session.ImagePath & "/icons"

            ' HtmlEncode makes the message from the query string display as plain text, even if it
            ' contains markup.
            If Not Trim(sError) = "" Then
                lblerror.Text = HttpUtility.HtmlEncode(sError)
            Else
                lblerror.Text = ""
            End If
            ' The hidden field copies the structural-drawing setting so client script knows
            ' whether the second attachment grid is live. getIframeSrc and SaveAttachment check
            ' the same key again.
            If Val(GetConfigValue("IsStructuralDrawingShowHide")) = 1 Then
                hidStructuralDwgShowHide.Value = 1
                ifrmAttachmentAdditional.Visible = True
            Else
                hidStructuralDwgShowHide.Value = 0
                ifrmAttachmentAdditional.Visible = False
            End If
            ' Base path for reloading this page, extended with the current context. For example,
            ' with iVal=2, ALLARELOrgCheck=1, iId=57, mode=0, FlowId=3, DrawingState=2 and edit
            ' flag 1, it gets "?iVal=2&iId=57&mode=0&FlowId=3&DrawingState=2&iEditFlag=1". In
            ' create mode only "?iVal=1" is added.
            hidCleintProposalPath.Value = getClientPath("AddProposal.aspx", 5, 1)

            hidALLARELOrgCheck.Value = Val(GetConfigValue("ALLARELOrgCheck"))
            ' EditFlag is stored before the branches below, because the ALLARELOrgCheck link and
            ' every later iframe URL read hidEditFlag rather than the query string.
            hidEditFlag.Value = EditFlag()
            If iVal = 1 Then
                hidCleintProposalPath.Value = hidCleintProposalPath.Value + "?iVal=" & iVal
            ElseIf hidALLARELOrgCheck.Value = 1 Then
                hidCleintProposalPath.Value = hidCleintProposalPath.Value + "?iVal=" & iVal & "&iId=" & MessageId & "&mode=" & Mode & "&FlowId=" & FlowId & "&DrawingState=" & DrawingState & "&iEditFlag=" & hidEditFlag.Value
            Else
                hidCleintProposalPath.Value = hidCleintProposalPath.Value + "?iVal=" & iVal & "&iId=" & MessageId & "&mode=" & Mode & "&FlowId=" & FlowId & "&DrawingState=" & DrawingState
            End If
            ' The client-side mode normally equals iVal. For professionals editing with
            ' DisableTabEditMode=1 it is changed to 1, so client script treats the edit like a
            ' create.
            hidiVal.Value = iVal
            Dim objExpert As HRMS.Expert = New HRMS.Expert
            hidTodaydate.Value = fnCommon.convertdate(Today.Date())
            iDesignationID = CType(config_session.SessionValue(config_session.enConfigKeys.iDesignationID), Integer)
            hidDesgId.Value = iDesignationID
            ' A match against any of the six designation settings (architect, engineers,
            ' supervisors, firm) fixes the department to 1. The same six-way test is repeated on
            ' first load to run the license check.
            If iDesignationID = Val(GetConfigValue("ArchitectID")) Or iDesignationID = Val(GetConfigValue("LicenseEngineer")) Or iDesignationID = Val(GetConfigValue("StructuralEngineer")) Or iDesignationID = Val(GetConfigValue("SupervisorID")) Or iDesignationID = Val(GetConfigValue("FirmDesgID")) Or iDesignationID = Val(GetConfigValue("SupervisorIID")) Then
                iDepartmentID = 1
                If iVal = 2 Then
                    If (Val(GetConfigValue("DisableTabEditMode")) = 1) Then
                        hidiVal.Value = 1
                    End If
                Else
                    hidiVal.Value = iVal
                End If
            Else
                iDepartmentID = CType(config_session.SessionValue(config_session.enConfigKeys.iDepartmentID), Integer)
            End If

            ' Every request needs the session id, postbacks included, because the download and
            ' save handlers use it.
            iSessionID = CType(config_session.SessionValue(config_session.enConfigKeys.iSessionID), Long)
            ' Setup below runs only on the first request. Postbacks depend on what it stored in
            ' hidden fields and view state.
            If Not IsPostBack Then
                ' A non-empty iEditCheck later forces the fixed column list "0,1,2,3,9" into the
                ' ViewProposal return link.
                hidCheckFlag.Value = iEditCheck()
                If iVal = 1 Then
                    ' Create mode disables these three tabs. FindTabByText matches the visible
                    ' text, so this must run before "Land Details" is renamed at the next step. If
                    ' a tab is absent, the call returns Nothing and the Catch at the end aborts
                    ' the rest of setup.
                    RadTabStrip1.FindTabByText("Plot Details").Enabled = False
                    RadTabStrip1.FindTabByText("Land Details").Enabled = False
                    RadTabStrip1.FindTabByText("Building Details").Enabled = False
                End If

                If Trim(GetConfigValue("SetAreaTabName")) = "1" Then
                    ' After this rename, HideTabs and DisableTabsOnCreate entries must name the
                    ' tab "AreaDetails" to match it.
                    RadTabStrip1.FindTabByText("Land Details").Text = "AreaDetails"
                End If
                ' Each of the four checklist controls gets the same client-side property setup
                ' when the setting is 1.
                If Val(GetConfigValue("SetClientDocumentChecklistProperty")) = 1 Then
                    SetDocumentChecklistProperty(DocumentChecklistMandatory)
                    SetDocumentChecklistProperty(DocumentChecklistOptional)
                    SetDocumentChecklistProperty(DocumentChecklistNoc)
                    SetDocumentChecklistProperty(DocumentChecklistAffi)

                End If

                Dim sMultipleAttachFiles As String
                ' Multiple-file upload is turned on by a case-insensitive, trimmed "true". The NOC
                ' and affidavit checklists get it only when their own required flags are 1.
                sMultipleAttachFiles = GetConfigValue("MultipleAttachFiles")
                If Not sMultipleAttachFiles = Nothing Then
                    If sMultipleAttachFiles.Trim().ToLower() = "true" Then
                        DocumentChecklistMandatory.bMultipleAttachFiles = True
                        DocumentChecklistOptional.bMultipleAttachFiles = True
                        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                            DocumentChecklistNoc.bMultipleAttachFiles = True
                        End If
                        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                            DocumentChecklistAffi.bMultipleAttachFiles = True
                        End If

                    End If

                End If

                Dim sFileNetAttachFiles As String
                ' Enabled the same way as multiple-file upload. The folder picker button is shown
                ' only outside create mode.
                sFileNetAttachFiles = GetConfigValue("FileNetAttachFiles")
                If Not sFileNetAttachFiles = Nothing Then
                    If sFileNetAttachFiles.Trim().ToLower() = "true" Then
                        DocumentChecklistMandatory.bFileNetAttachFiles = True
                        DocumentChecklistOptional.bFileNetAttachFiles = True
                        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                            DocumentChecklistNoc.bFileNetAttachFiles = True
                        End If
                        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                            DocumentChecklistAffi.bFileNetAttachFiles = True
                        End If
                        If Not iVal = 1 Then
                            btnGetFolder.Visible = True
                        End If
                    End If
                End If


                ' Tab texts separated by "#". For example, "NOC#Site Visit" hides both tabs, and
                ' names that match no tab are skipped.
                If Not Trim(GetConfigValue("HideTabs")) = "" Then

                    Dim values As String()
                    values = GetConfigValue("HideTabs").Split("#")
                    For i As Integer = 0 To values.Length - 1
                        If Not RadTabStrip1.FindTabByText(values(i)) Is Nothing Then
                            RadTabStrip1.FindTabByText(values(i)).Visible = False
                        End If
                    Next
                End If

                If Mode = 1 Then
                    ' The string "True" or "False" is stored for client script to read.
                    hidIsArchitectValid.Value = True
                Else
                    hidIsArchitectValid.Value = False
                End If

                Dim objCommon As fnCommon = New fnCommon

                Dim ProjectDetails As B_ProjectDetails = New B_ProjectDetails()
                ' Looked up by the iId value. When no proposal matches, ProposalId stays 0 and the
                ' block below leaves the hidden id fields empty.
                ProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.Proposal_ID, MessageId, "TCDataSource")
                'conditions set for ApplicationType Field changes instead of sell purpose

                If Trim(GetConfigValue("CheckDeveloperDocuments")) = "1" Then
                    ' Only when CheckDeveloperDocuments is "1" does the client get the proposal's
                    ' self/sell-use value.
                    hidSellingPurpose.Value = ProjectDetails.Self_Selluse
                End If

                ' The building-details control gets the same proposal id, edit flag and mode as
                ' the iframes.
                buildingDet.iProposalid = ProjectDetails.ProposalId
                buildingDet.iEditFlag = EditFlag()
                buildingDet.iValMode = iVal

                ' Hides the document checklist tab, and txtDocumentCheckList=1 tells client script
                ' that the tab is hidden.
                If GetConfigValue("DocumentsChecklistHide") = "1" And Not Trim(GetConfigValue("DocumentsChecklistHide")) = "" Then
                    Tab4.Visible = False
                    txtDocumentCheckList.Value = 1
                End If

                If Not Trim(GetConfigValue("DisableTabsOnCreate")) = "" Then
                    ' Tab texts separated by "|". For example, "NOC|Site Visit" disables both, and
                    ' the whole string is also kept in hidDisableTabsOnCreate.
                    hidDisableTabsOnCreate.Value = GetConfigValue("DisableTabsOnCreate")
                    Dim values As String()
                    values = hidDisableTabsOnCreate.Value.Split("|")
                    If values.Length > 0 Then
                        For i As Integer = 0 To values.Length - 1
                            If Not RadTabStrip1.FindTabByText(values(i)) Is Nothing Then
                                RadTabStrip1.FindTabByText(values(i)).Enabled = False
                            End If
                        Next
                    End If

                End If
                If Not ProjectDetails Is Nothing Then
                    If ProjectDetails.ProposalId > 0 Then
                        ' TempNo has the form "TMP/<year>/0057", built in saveAll. Changing the
                        ' slashes to underscores gives "TMP_<year>_0057", which can be used where
                        ' a slash is not allowed, such as a file name.
                        hidAttachmentNumber.Value = Replace(ProjectDetails.TempNo, "/", "_")
                        Dim objBP_Proposal_Status As BP_Proposal_Status = New BP_Proposal_Status()
                        objBP_Proposal_Status.GetByProcessID(ProjectDetails.ProposalId, "TCDataSource")
                        If Not objBP_Proposal_Status Is Nothing Then
                            ' The drawing sub-status is sent later as DrawingState in the
                            ' ViewProposal return link.
                            hidDwgStatus.Value = objBP_Proposal_Status.DwgSubStatus
                        End If
                        ' The proposal id goes into the session as well as the hidden field, so
                        ' other pages opened in the iframes can read it there.
                        seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ProposalId) = ProjectDetails.ProposalId
                        hidProposalId.Value = ProjectDetails.ProposalId
                    End If
                End If


                ' In create mode, professionals have their own license validity checked using the
                ' session id as applicant id. If it has expired, both toolbars and their table
                ' rows are hidden, so nothing can be saved from this page.
                If iDesignationID = Val(GetConfigValue("ArchitectID")) Or iDesignationID = Val(GetConfigValue("LicenseEngineer")) Or iDesignationID = Val(GetConfigValue("StructuralEngineer")) Or iDesignationID = Val(GetConfigValue("SupervisorID")) Or iDesignationID = Val(GetConfigValue("FirmDesgID")) Or iDesignationID = Val(GetConfigValue("SupervisorIID")) Then
                    If iVal = 1 Then
                        Dim iAppId As Long = iSessionID
                        Dim obgApplicant As Applicant = New Applicant()
                        obgApplicant.GetValidArchitech(iAppId)
                        If obgApplicant.GetValidArc = False Then
                            lblerror.Text = "License validity of " + obgApplicant.ArchitectName + " has been expired with corporation,Please renew it."
                            SeTb1.Visible = False
                            seTB2.Visible = False
                            trseTB21.Visible = False
                            trseTB22.Visible = False
                        End If
                    ElseIf iVal = 2 Then
                        Dim iAppId As Long = ProjectDetails.ApplicantId
                    End If
                    If Not GetConfigValue("DocumentAttachRequired") Is Nothing Then
                        ' Copied only for the professional designations. For other users the
                        ' hidden field keeps its markup value.
                        DocumentAttachRequired.Value = GetConfigValue("DocumentAttachRequired")
                    End If
                End If
                ' The NOC and affidavit checklists start visible only when required.
                ' fillDocumentCheck may hide them too, but never shows them again.
                If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                    DocumentChecklistNoc.Visible = True
                Else
                    DocumentChecklistNoc.Visible = False
                End If
                If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                    DocumentChecklistAffi.Visible = True
                Else
                    DocumentChecklistAffi.Visible = False
                End If
                ' In edit mode the document case type can come from the saved plot. LocationType 2
                ' uses case type 2, any other positive type uses 1, and if there is no plot or
                ' LocationType is 0 the document tab stays disabled until plot details are saved.
                If iVal = 2 Then
                    If Not GetConfigValue("LoadDocumentsFor") = String.Empty Then
                        Dim strLoadDocumentsFor As String
                        '-----------------------------------
                        'For PlotWise Documents.
                        '-----------------------------------
                        strLoadDocumentsFor = GetConfigValue("LoadDocumentsFor")

                        Select Case strLoadDocumentsFor
                            Case "PlotDetails"
                                Dim bForAdditionalPlot As Boolean
                                Dim ops As BP_Proposal_Status = New BP_Proposal_Status()
                                ops.GetByProcessID(Val(hidProposalId.Value), "TCDataSource")
                                ' DocSubStatus 4 sets the flag passed as IsPropsalChkRequired to
                                ' the checklists.
                                If ops.DocSubStatus = 4 Then
                                    bForAdditionalPlot = True
                                Else
                                    bForAdditionalPlot = False
                                End If
                                Dim objColonyPlot As B_Colony_Plots = New B_Colony_Plots()
                                objColonyPlot.GetPlotDetails(0, Val(hidProposalId.Value), "TCDataSource")
                                If objColonyPlot.ProposalId > 0 Then
                                    'Remove fornothing validation as more than one factory can be created so LocationId will not be used for loading DocumentList
                                    If objColonyPlot.LocationType > 0 Then
                                        If Not objColonyPlot.LocationType = 2 Then
                                            Call fillDocumentCheck(Val(hidProposalId.Value), 1, bForAdditionalPlot)
                                        Else
                                            Call fillDocumentCheck(Val(hidProposalId.Value), 2, bForAdditionalPlot)
                                        End If
                                        Tab4.Enabled = True
                                    Else
                                        Tab4.Enabled = False
                                        Tab4.ToolTip = "Please Save Plot Details First."
                                    End If
                                Else
                                    Tab4.Enabled = False
                                    Tab4.ToolTip = "Please Save Plot Details First."
                                End If
                            Case Else
                                ' LoadDocumentsFor values other than "PlotDetails" fall back to
                                ' the proposal's own case type.
                                Call fillDocumentCheck(hidProposalId.Value, ProjectDetails.CaseType, False)
                        End Select

                    Else
                        Call fillDocumentCheck(hidProposalId.Value, ProjectDetails.CaseType, False)
                        ' Without LoadDocumentsFor, edit mode shows the wider column set
                        ' "0,1,2,3,8,9,10". NOC and affidavit get it only when required.
                        DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,8,9,10"
                        DocumentChecklistOptional.VisibleColumn = "0,1,2,3,8,9,10"
                        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                            DocumentChecklistNoc.VisibleColumn = "0,1,2,3,8,9,10"
                        End If
                        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                            DocumentChecklistAffi.VisibleColumn = "0,1,2,3,8,9,10"
                        End If

                    End If
                Else
                    ' Create mode always loads case type 1. Before the first save hidProposalId is
                    ' empty, and Val turns that into proposal id 0.
                    Call fillDocumentCheck(hidProposalId.Value, 1, False)
                End If
                ' Runs after the license check, which may already have hidden SeTb1. It also runs
                ' before the DCR-cell test below, so that test's hiding of item 1 wins.
                SetToolbarOptionsAccToDesig()
                ' hidProposalId and hidEditFlag must already be set here, because every iframe URL
                ' built by getIframeSrc reads them.
                getIframeSrc(ProjectDetails.ParentProposalId)
                If Not GetConfigValue("RemoveDocumentChecklist") Is Nothing Then
                    If GetConfigValue("RemoveDocumentChecklist") = "Yes" Then
                        DocumentChecklistOptional.RemoveOptionalDocuments = "Yes"
                    End If
                End If

                If Not GetConfigValue("AtLeatOneManDocAttach") Is Nothing Then
                    hidAtLeatOneManDocAttach.Value = GetConfigValue("AtLeatOneManDocAttach")
                End If

                ' Users with the DCR-cell designation lose toolbar item 1. Everyone else gets the
                ' ViewProposal return link built below.
                If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iDesignationID) = GetConfigValue("DCRCellID") Then
                    SeTb1.Items(1).Visible = False

                Else
                    ' With no iEditCheck, the column list comes from the query string or its
                    ' default. Otherwise it is fixed to "0,1,2,3,9". Of the two branches for that
                    ' first case, only the default page path appends iEditFlag.
                    If hidCheckFlag.Value = "" Then
                        If Trim(GetConfigValue("SetClientViewProposalPage")) = "1" Then
                            hidCleintPath.Value = getClientPath("ViewProposal.aspx", 26, 1)
                            hidCleintPath.Value = hidCleintPath.Value & "?mode=" & Mode & "&iID=" & MessageId & "&FlowId=" & FlowId & "&DrawingState=" & hidDwgStatus.Value & "&iBack=0&ManDoc=" & ManDoc & "&OptDoc=" & OptDoc & "&AllDoc=" & AllDoc & "&iAttachCount=" & iAttachCount & "&sDocVisibleColumn=" & sDocVisibleColumn
                        Else

                            ' For example, mode=0, iId=57, FlowId=3, drawing status 2 and all
                            ' defaults give
                            ' "ViewProposal.aspx?mode=0&iID=57&FlowId=3&DrawingState=2&iBack=0&ManDoc=Yes&OptDoc=Yes&AllDoc=No&iAttachCount=0&sDocVisibleColumn=0,1,2,3,9&iEditFlag=0".
                            hidCleintPath.Value = "ViewProposal.aspx?mode=" & Mode & "&iID=" & MessageId & "&FlowId=" & FlowId & "&DrawingState=" & hidDwgStatus.Value & "&iBack=0&ManDoc=" & ManDoc & "&OptDoc=" & OptDoc & "&AllDoc=" & AllDoc & "&iAttachCount=" & iAttachCount & "&sDocVisibleColumn=" & sDocVisibleColumn & "&iEditFlag=" & hidEditFlag.Value
                        End If
                    Else
                        If Trim(GetConfigValue("SetClientViewProposalPage")) = "1" Then
                            If Val(hidEditFlag.Value) = 1 Then
                                hidCleintPath.Value = getClientPath("ViewProposal.aspx", 26, 1)
                                hidCleintPath.Value = hidCleintPath.Value & "?mode=" & Mode & "&iID=" & MessageId & "&FlowId=" & FlowId & "&DrawingState=" & hidDwgStatus.Value & "&iBack=0&ManDoc=" & ManDoc & "&OptDoc=" & OptDoc & "&AllDoc=" & AllDoc & "&iAttachCount=" & iAttachCount & "&sDocVisibleColumn=0,1,2,3,9" + "&iEditFlag=" & hidEditFlag.Value
                            Else
                                hidCleintPath.Value = getClientPath("ViewProposal.aspx", 26, 1)
                                hidCleintPath.Value = hidCleintPath.Value & "?mode=" & Mode & "&iID=" & MessageId & "&FlowId=" & FlowId & "&DrawingState=" & hidDwgStatus.Value & "&iBack=0&ManDoc=" & ManDoc & "&OptDoc=" & OptDoc & "&AllDoc=" & AllDoc & "&iAttachCount=" & iAttachCount & "&sDocVisibleColumn=0,1,2,3,9"
                            End If

                        Else
                            If Val(hidEditFlag.Value) = 1 Then
                                hidCleintPath.Value = "ViewProposal.aspx?mode=" & Mode & "&iID=" & MessageId & "&FlowId=" & FlowId & "&DrawingState=" & hidDwgStatus.Value & "&iBack=0&ManDoc=" & ManDoc & "&OptDoc=" & OptDoc & "&AllDoc=" & AllDoc & "&iAttachCount=" & iAttachCount & "&sDocVisibleColumn=0,1,2,3,9" + "&iEditFlag=" & hidEditFlag.Value
                            Else
                                hidCleintPath.Value = "ViewProposal.aspx?mode=" & Mode & "&iID=" & MessageId & "&FlowId=" & FlowId & "&DrawingState=" & hidDwgStatus.Value & "&iBack=0&ManDoc=" & ManDoc & "&OptDoc=" & OptDoc & "&AllDoc=" & AllDoc & "&iAttachCount=" & iAttachCount & "&sDocVisibleColumn=0,1,2,3,9"
                            End If

                        End If

                    End If
                End If

                ' Clears the session authentication flag on each first load of the form.
                config_session.SessionValue(config_session.enConfigKeys.iAuthenticateFlag) = ""
                ' Decides between the iframe checklist and the in-page checklist panel. It runs
                ' after fillDocumentCheck has set the panel's controls up.
                LoadDocumentChecklist()

                '-----------------------------------
                'In Case of Edit Flag=1
                'Disable Download and tabs are disabled.
                '-----------------------------------
                If Val(hidEditFlag.Value) = 1 Then
                    ' Runs after fillDocumentCheck, so these column settings replace the wider
                    ' edit-mode set. Column 0 is disabled on all four checklists, but NOC and
                    ' affidavit get the narrowed visible list only when required.
                    lblDocumentLabel.Visible = True
                    lblDocumentLabel.Text = "You cannot Attach Documents now."
                    DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,9"
                    DocumentChecklistOptional.VisibleColumn = "0,1,2,3,9"
                    DocumentChecklistMandatory.DisableColumn = "0"
                    DocumentChecklistOptional.DisableColumn = "0"
                    DocumentChecklistNoc.DisableColumn = "0"
                    DocumentChecklistAffi.DisableColumn = "0"
                    If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                        DocumentChecklistNoc.VisibleColumn = "0,1,2,3,9"
                    End If
                    If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                        DocumentChecklistAffi.VisibleColumn = "0,1,2,3,9"
                    End If

                End If
            End If
        Catch ex As Exception
            ' Any failure stops the remaining setup steps and shows the exception message instead.
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' The choice depends only on iVal. Create mode keeps only item 0 and hides the second
    ''' toolbar's rows. Edit mode shows SeTb1 items 0 and 1, and other values leave the markup
    ''' defaults.
    ''' </summary>
    Function SetToolbarOptionsAccToDesig()
        If iVal = 1 Then
            SeTb1.Items(0).Visible = True
            SeTb1.Items(1).Visible = False
            seTB2.Items(1).Visible = False
            trseTB21.Visible = False
            trseTB22.Visible = False

        ElseIf iVal = 2 Then
            SeTb1.Items(0).Visible = True
            SeTb1.Items(1).Visible = True

        End If

    End Function

    ''' <summary>
    ''' Both options start hidden. LoadNewDocumentChecklist=1 shows an iframe loaded from the
    ''' configured ViewProposal entry (13, 3), and any other value shows the in-page checklist panel
    ''' instead.
    ''' </summary>
    Private Sub LoadDocumentChecklist()
        Try
            ifrmDocuments.Visible = False
            pnlDocControl.Visible = False
            hidToolBar.Value = 0
            Dim iLoadNewDocumentChecklist As Integer = Val(GetConfigValue("LoadNewDocumentChecklist"))
            If iLoadNewDocumentChecklist = 1 Then
                ifrmDocuments.Visible = True
                Dim sUrl As String = getClientPath("ViewProposal.aspx", 13, 3)
                If Not Trim(sUrl) = "" Then
                    Try
                        ifrmDocuments.Attributes.Remove("src")
                    Catch ex As Exception
                        lblerror.Text = ex.Message
                    End Try
                    ' The iframe always gets case type 1 whatever the proposal's case type is. For
                    ' example, proposal 57 gives "?iProposalID=57&iCaseType=1" on the configured
                    ' URL.
                    sUrl = sUrl & "?iProposalID=" & Val(hidProposalId.Value) & "&iCaseType=1"
                    ifrmDocuments.Attributes.Add("src", sUrl)
                    ' Tells client script that the checklist lives in the iframe.
                    hidToolBar.Value = 1
                Else
                    ' With no URL configured, the iframe stays visible but shrinks to 1px high and
                    ' gets no src.
                    ifrmDocuments.Attributes.Add("height", "1px")
                End If
            Else
                pnlDocControl.Visible = True
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Each tab iframe gets its src in turn from hidProposalId, iVal and hidEditFlag. The parent
    ''' proposal id is passed only to the plot, extract and building pages.
    ''' </summary>
    Private Sub getIframeSrc(ByVal iParentProposalId As Integer)
        ShowSiteVisitDetails()
        ShowPlotDetails(iParentProposalId)
        ShowExtractDetails(iParentProposalId)


        ShowBuildingDetails(iParentProposalId)
        ShowNOCDetails()
        fillAttachmentDetails()
        ' The structural grid gets a src only when the setting is on, matching the visibility set
        ' earlier in Page_Load.
        If Val(GetConfigValue("IsStructuralDrawingShowHide")) = 1 Then
            hidStructuralDwgShowHide.Value = 1
            fillStructureAttachementDetails()
        End If
    End Sub
    Private Sub ShowSiteVisitDetails()
        Try
            ' Removing the old src first leaves the iframe with only the URL added next. Errors
            ' from the removal are ignored.
            IframeSite.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' The site-visit page always gets the proposal id and iVal, and never the edit flag.
        IframeSite.Attributes.Add("src", "../../../BpamsClient/Common/SiteVisitDetails.aspx?iProposalId=" & hidProposalId.Value & "&iVal=" & iVal)
    End Sub
    Private Sub ShowPlotDetails(ByVal iParentProposalId As Integer)
        Try
            IframePlot.Attributes.Remove("src")

        Catch ex As Exception

        End Try
        ' iEditFlag is added only when it is 1. For example, proposal 57, iVal 2 and parent 0 give
        ' "...PlotDetails.aspx?iCreate=1&iProposalId=57&iVal=2&iParentProposalId=0&iEditFlag=1".
        If Val(hidEditFlag.Value) = 1 Then
            IframePlot.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotDetails.aspx?iCreate=1&iProposalId=" & hidProposalId.Value & "&iVal=" & iVal & "&iParentProposalId=" & iParentProposalId & "&iEditFlag=" & hidEditFlag.Value)
        Else
            IframePlot.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotDetails.aspx?iCreate=1&iProposalId=" & hidProposalId.Value & "&iVal=" & iVal & "&iParentProposalId=" & iParentProposalId)
        End If

    End Sub
    Private Sub ShowExtractDetails(ByVal iParentProposalId As Integer)
        Try
            IframeExtract.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' Same pattern as the plot page, but targets PlotExtract.aspx.
        If Val(hidEditFlag.Value) = 1 Then
            IframeExtract.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotExtract.aspx?iCreate=1&iProposalId=" & hidProposalId.Value & "&iVal=" & iVal & "&iParentProposalId=" & iParentProposalId & "&iEditFlag=" & hidEditFlag.Value)
        Else
            IframeExtract.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotExtract.aspx?iCreate=1&iProposalId=" & hidProposalId.Value & "&iVal=" & iVal & "&iParentProposalId=" & iParentProposalId)
        End If


    End Sub
    Private Sub ShowBuildingDetails(ByVal iParentProposalId As Integer)
        Try
            IframeBuilding.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        Dim strBuildingPage As String
        ' A configured building page must end ready for the proposal id, like the default ending
        ' "iProposalId=", because the id is appended straight after it.
        strBuildingPage = getClientPath("AddProposal.aspx", 5, 2)
        If Trim(strBuildingPage) = "" Then
            strBuildingPage = "../BuildingDetailsSubmit.aspx?iCreate=1&iProposalId="
        Else
            strBuildingPage = strBuildingPage

        End If
        If Val(hidEditFlag.Value) = 1 Then
            IframeBuilding.Attributes.Add("src", strBuildingPage & hidProposalId.Value & "&iVal=" & iVal & "&iParentProposalId=" & iParentProposalId & "&iEditFlag=" & hidEditFlag.Value)
        Else
            IframeBuilding.Attributes.Add("src", strBuildingPage & hidProposalId.Value & "&iVal=" & iVal & "&iParentProposalId=" & iParentProposalId)

        End If
    End Sub
    Private Sub ShowNOCDetails()
        Try
            IframeNoc.Attributes.Remove("src")

        Catch ex As Exception

        End Try
        ' The NOC page gets the edit flag only when it is 1, and no parent proposal id.
        If Val(hidEditFlag.Value) = 1 Then
            IframeNoc.Attributes.Add("src", "../../../BpamsClient/NOC/NocDetails.aspx?iProposalId=" & hidProposalId.Value & "&iVal=" & iVal & "&iEditFlag=" & hidEditFlag.Value)

        Else
            IframeNoc.Attributes.Add("src", "../../../BpamsClient/NOC/NocDetails.aspx?iProposalId=" & hidProposalId.Value & "&iVal=" & iVal)

        End If
    End Sub

    Private Sub fillAttachmentDetails()

        Try
            ifrmAttachment.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' Edit mode with flag 1 adds bDisable=true to make the architectural-drawing grid
        ' read-only. The grid itself always gets iVal=0, and an iVal other than 1 or 2 leaves the
        ' iframe without a src.
        If iVal = 2 Then
            If Val(hidEditFlag.Value) = 1 Then
                ifrmAttachment.Attributes.Add("src", "../AttachFile_Grid.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=0&bDisable=true&GroupName=Architectural Drawing")
            Else
                ifrmAttachment.Attributes.Add("src", "../AttachFile_Grid.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=0&GroupName=Architectural Drawing")
            End If
        ElseIf iVal = 1 Then
            ifrmAttachment.Attributes.Add("src", "../AttachFile_Grid.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=0&GroupName=Architectural Drawing")
        End If

    End Sub
    Private Sub fillStructureAttachementDetails()

        Try
            ifrmAttachmentAdditional.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' Same rules as fillAttachmentDetails, but the grid is labelled Structural Drawing and
        ' also sends sType, sRecordType and sRecordSubType.
        If iVal = 2 Then
            If Val(hidEditFlag.Value) = 1 Then
                ifrmAttachmentAdditional.Attributes.Add("src", "../AttachFile_Grid.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=0&bDisable=true&GroupName=Structural Drawing&sType=structural&sRecordType=6&sRecordSubType=1")
            Else
                ifrmAttachmentAdditional.Attributes.Add("src", "../AttachFile_Grid.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=0&GroupName=Structural Drawing&sType=structural&sRecordType=6&sRecordSubType=1")
            End If
        ElseIf iVal = 1 Then
            ifrmAttachmentAdditional.Attributes.Add("src", "../AttachFile_Grid.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=0&GroupName=Structural Drawing&sType=structural&sRecordType=6&sRecordSubType=1")
        End If

    End Sub
    ''' <summary>
    ''' Downloads one approved drawing of proposal iId. hidFileNo is the row index into the
    ''' approved-drawing table, ordered by AttachedOn.
    ''' </summary>
    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim ServerPath As String
        Dim vmsgDocument As New CSMsgFLow.VMsgDocument
        Dim objProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails()
        objProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.Proposal_ID, MessageId, "TCDataSource")
        Dim dtData As DataTable = New DataTable
        Dim filepath As String
        If Not objProjectDetails Is Nothing Then
            ' Stored files live under "Proposal\" plus the proposal's folder, relative to the
            ' upload root.
            filepath = "Proposal\" + objProjectDetails.FolderPath
        End If
        objProjectDetails = Nothing

        dtData = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, "").Tables(0)
        Dim iMsgFileNo As Integer
        Dim Attachment As String
        ' With no rows, Attachment stays Nothing. Split then gives a single empty element, so the
        ' length test below reports that the file does not exist.
        If dtData.Rows.Count > 0 Then
            iMsgFileNo = CType(hidFileNo.Value, Integer)
            Attachment = CType(dtData.Rows(iMsgFileNo)("Attachment"), String)
        End If
        Dim strApplicationPath As String = UploadedFilePhysicalPath()
        ' Only attachments whose path contains "\Doc\DocDepo\" can be downloaded. The part after
        ' that marker is reused under the proposal folder.
        Dim arrFilePath As String() = Split(Attachment, "\Doc\DocDepo\")
        If arrFilePath.Length > 1 Then

            Dim relativeFilePath, NewFilePath As String
            Dim ScrutinyFilePath As String
            Dim sFilePath As String = arrFilePath(1)
            relativeFilePath = filepath & "\" & sFilePath
            ScrutinyFilePath = strApplicationPath & filepath & "\Drawings\" & sFilePath
            ServerPath = strApplicationPath & relativeFilePath
            NewFilePath = ServerPath
            ' Candidate paths are tried in order. With root R, folder "Proposal\F1" and Attachment
            ' "\Doc\DocDepo\A\p.dwg", it tries R\Proposal\F1\<AttachedFileName>, then
            ' R\Proposal\F1\A\p.dwg, then R\Proposal\F1\Drawings\A\p.dwg, and finally R plus the
            ' raw Attachment.
            If File.Exists(strApplicationPath & filepath & "\" & dtData.Rows(iMsgFileNo)("AttachedFileName")) Then
                NewFilePath = (strApplicationPath & filepath & "\" & dtData.Rows(iMsgFileNo)("AttachedFileName"))
            ElseIf File.Exists(ServerPath) Then
                NewFilePath = ServerPath
            ElseIf File.Exists(ScrutinyFilePath) Then
                NewFilePath = strApplicationPath & filepath & "\Drawings\" & sFilePath
            Else
                NewFilePath = strApplicationPath & dtData.Rows(iMsgFileNo)("Attachment")
            End If

            Dim uploadedfile As New System.IO.FileInfo(NewFilePath)

            Dim FileName As Object = dtData.Rows(iMsgFileNo)("AttachedFileName")
            If uploadedfile.Exists Then
                Response.Clear()
                ' The browser gets the stored AttachedFileName, not the name on disk.
                Response.AddHeader("Content-Disposition", "attachment; filename=" + FileName)
                Response.AddHeader("Content-Length", uploadedfile.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(uploadedfile.FullName)
                ' Response.End sends the file and stops the page, so nothing after it runs on
                ' success.
                Response.End()
            Else
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If
        vmsgDocument = Nothing
        objProjectDetails = Nothing
    End Sub
    ''' <summary>
    ''' Streams the checklist document at hidDocAttachFilePath, relative to the upload root. The COM
    ''' FileSystemObject is late-bound and handles the checks and copies.
    ''' </summary>
    Protected Sub DocAttached_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCommon As fnCommon = New fnCommon
        Dim objExpert As HRMS.Expert = New HRMS.Expert
        Dim objfs
        Dim ServerPath As String
        objfs = CreateObject("Scripting.FileSystemObject")
        Dim vmsgdoc = New CSMsgFLow.VMsgDocument
        Dim objAlArrayList As System.Collections.ArrayList = New System.Collections.ArrayList()
        vmsgdoc = vmsgdoc.GetDocumentById(MessageId, 0)
        objExpert = objExpert.GetExpertByID(iSessionID, "DataSource")
        Dim NewPath As String
        Dim FilePath As String = "Doc\DocDepo"
        Dim FileSize As Double
        Dim NewFilepath As String = hidDocAttachFilePath.Value
        ' The download folder is named after the user's expert record, with "$" characters
        ' removed.
        Dim UserName As String = Replace(objExpert.Name, "$", "")

        Dim strApplicationPath As String
        strApplicationPath = UploadedFilePhysicalPath()

        ServerPath = strApplicationPath & NewFilepath

        If objfs.FileExists(ServerPath) Then
            Dim file As Object
            file = objfs.GetFile(ServerPath)
            FileSize = file.Size
            ' A zero-byte file closes the window with a message instead of copying.
            If FileSize > 0 Then
                If Not UserName = "" Then
                    ' The user's download folder is deleted recursively and recreated, so it only
                    ' ever holds the latest copy.
                    If objfs.FolderExists(strApplicationPath & "DownLoad\" & UserName) Then
                        objfs.DeleteFolder(strApplicationPath & "DownLoad\" & UserName, True)
                    End If
                    NewPath = strApplicationPath & "DownLoad\" & UserName

                    objfs.CreateFolder(NewPath)
                    Dim pos As String
                    ' The copy's name is everything after the first "_" in the whole relative
                    ' path. For example, "Doc\DocDepo\12_plan.pdf" is copied to
                    ' R\DownLoad\<user>\plan.pdf, and a path with no "_" is not copied.
                    pos = InStr(1, NewFilepath, "_")
                    If CType(pos, Double) > 0 Then
                        Dim SubFileName As String
                        SubFileName = Mid(NewFilepath, CType(pos, Double) + 1)
                        NewFilepath = strApplicationPath & "DownLoad\" + UserName & "\" & SubFileName
                        objfs.CopyFile(ServerPath, NewFilepath, True)
                    End If

                Else
                    objfs.CopyFile(ServerPath, NewFilepath, True)
                End If
            Else
                Dim CM As String
                CM = "File Does not Exit!"
                objCommon.CloseWindow(Me.Page, CM)
            End If
        End If

        Dim strFilePath As String
        ' The response always streams the original ServerPath under its own name, not the copy in
        ' the download folder.
        strFilePath = ServerPath
        Dim uploadedfile As New System.IO.FileInfo(strFilePath)
        If uploadedfile.Exists Then
            Response.Clear()
            Response.AddHeader("Content-Disposition", "attachment; filename=" + uploadedfile.Name)
            Response.AddHeader("Content-Length", uploadedfile.Length.ToString())
            Response.ContentType = "application/octet-stream"
            Response.WriteFile(uploadedfile.FullName)
            Response.End()
        Else
            lblerror.Text = "File Does not Exit!"
        End If


        objExpert = Nothing

    End Sub
    ''' <summary>
    ''' Sets up the four checklist controls for one proposal and case type. It then hides the
    ''' optional, affidavit and NOC lists when the master has no documents for them.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String, ByVal IsPropsalChkRequired As Boolean)
        Dim iDepartmentID1 As Integer
        ' A positive hidDeptID overrides the session department. The same rule is repeated in
        ' every handler that sets DeptID.
        If Val(hidDeptID.Value) > 0 Then
            iDepartmentID1 = Val(hidDeptID.Value)
        Else
            iDepartmentID1 = CType(config_session.SessionValue(config_session.enConfigKeys.iDepartmentID), Integer)
        End If
        DocumentChecklistMandatory.ProposalId = Val(iProposalId)
        DocumentChecklistOptional.ProposalId = Val(iProposalId)
        DocumentChecklistMandatory.DeptID = Val(iDepartmentID1)
        DocumentChecklistOptional.DeptID = Val(iDepartmentID1)

        DocumentChecklistMandatory.IsPropsalChkRequired = IsPropsalChkRequired
        DocumentChecklistOptional.IsPropsalChkRequired = IsPropsalChkRequired

        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
            DocumentChecklistNoc.ProposalId = Val(iProposalId)
            DocumentChecklistNoc.DeptID = Val(iDepartmentID1)
            DocumentChecklistNoc.IsPropsalChkRequired = IsPropsalChkRequired
        End If
        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
            DocumentChecklistAffi.ProposalId = Val(iProposalId)
            DocumentChecklistAffi.DeptID = Val(iDepartmentID1)
            DocumentChecklistAffi.IsPropsalChkRequired = IsPropsalChkRequired
        End If
        Dim sDocFontSize As String = GetConfigValue("DocumentFont_Size").Trim()
        If Not (sDocFontSize = "") Then
            DocumentChecklistMandatory.DocNameFont_Size = sDocFontSize
            DocumentChecklistOptional.DocNameFont_Size = sDocFontSize
            If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                DocumentChecklistNoc.DocNameFont_Size = sDocFontSize
            End If
            If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                DocumentChecklistAffi.DocNameFont_Size = sDocFontSize
            End If
        End If

        ' Only the mandatory list keeps case type 2. When DefaultDocProcessId=1, the others fall
        ' back to 1, so input "2" gives Mandatory 2 and Optional, NOC and affidavit 1. iCaseType
        ' is a string compared with a number through implicit conversion.
        DocumentChecklistMandatory.Casetype = iCaseType
        If iCaseType = 2 Then
            If Val(GetConfigValue("DefaultDocProcessId")) = 1 Then
                iCaseType = 1
            End If
        End If
        DocumentChecklistOptional.Casetype = iCaseType
        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
            DocumentChecklistNoc.Casetype = iCaseType
        End If

        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
            DocumentChecklistAffi.Casetype = iCaseType
        End If
        DocumentChecklistMandatory.cssClassGrid = "smallfont"
        DocumentChecklistOptional.cssClassGrid = "smallfont"
        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
            DocumentChecklistNoc.cssClassGrid = "smallfont"

        End If
        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
            DocumentChecklistAffi.cssClassGrid = "smallfont"

        End If
        Dim objNTDocumentMaster As RALNETEC.BPAMS.NT_DocumentMaster = New RALNETEC.BPAMS.NT_DocumentMaster()
        Dim dt As DataTable = New DataTable()

        ' The second argument picks the document group: 2 for optional, 5 for affidavit and 4 for
        ' NOC, matching the list each result hides. The queries use the possibly remapped case
        ' type.
        dt = objNTDocumentMaster.GetDocumentCheckList(iCaseType, 2, -1, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iDepartmentID1, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)

        If Not dt Is Nothing Then
            If dt.Rows.Count = 0 Then
                ' This only ever hides. It never turns a list back on that Page_Load already hid.
                DocumentChecklistOptional.Visible = False
            End If
        Else
            DocumentChecklistOptional.Visible = False
        End If
        objNTDocumentMaster = New RALNETEC.BPAMS.NT_DocumentMaster()
        dt = New DataTable()
        dt = objNTDocumentMaster.GetDocumentCheckList(iCaseType, 5, -1, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iDepartmentID1, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)

        If Not dt Is Nothing Then
            If dt.Rows.Count = 0 Then
                DocumentChecklistAffi.Visible = False
            End If
        Else
            DocumentChecklistAffi.Visible = False
        End If
        objNTDocumentMaster = New RALNETEC.BPAMS.NT_DocumentMaster()
        dt = New DataTable()
        dt = objNTDocumentMaster.GetDocumentCheckList(iCaseType, 4, -1, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iDepartmentID1, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)

        If Not dt Is Nothing Then
            If dt.Rows.Count = 0 Then
                DocumentChecklistNoc.Visible = False
            End If
        Else
            DocumentChecklistNoc.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Downloads the files attached to one checklist row, hidDocAttachRowID. The case type comes
    ''' from a fresh lookup of the iId proposal, not from txtCaseType.
    ''' </summary>
    Private Sub DocAttachedxyz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedxyz.Click
        Dim iDepartmentID1 As Integer
        If Val(hidDeptID.Value) > 0 Then
            iDepartmentID1 = hidDeptID.Value
        Else
            iDepartmentID1 = CType(config_session.SessionValue(config_session.enConfigKeys.iDepartmentID), Integer)
        End If
        Dim objDocument As DocumentChecklist = New DocumentChecklist()
        objDocument.ProposalId = Val(hidProposalId.Value)
        objDocument.DocAttachRowID = hidDocAttachRowID.Value

        Dim bp As B_ProjectDetails
        bp = New B_ProjectDetails()
        bp.GetDetailById(B_ProjectDetails.enGetByID.Proposal_ID, MessageId, "TCDataSource")

        DocumentChecklistMandatory.Casetype = bp.CaseType
        DocumentChecklistMandatory.DocAttachRowID = hidDocAttachRowID.Value
        DocumentChecklistMandatory.DeptID = iDepartmentID1
        DocumentChecklistOptional.Casetype = bp.CaseType
        DocumentChecklistOptional.DocAttachRowID = hidDocAttachRowID.Value
        DocumentChecklistOptional.PassAllparameter = False
        DocumentChecklistOptional.DeptID = iDepartmentID1
        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
            DocumentChecklistNoc.Casetype = bp.CaseType
            DocumentChecklistNoc.DocAttachRowID = hidDocAttachRowID.Value
            DocumentChecklistNoc.DeptID = iDepartmentID1
        End If

        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
            DocumentChecklistAffi.Casetype = bp.CaseType
            DocumentChecklistAffi.DocAttachRowID = hidDocAttachRowID.Value
            DocumentChecklistAffi.DeptID = iDepartmentID1
        End If
        ' Only the checklist chosen by hidFindDocIsMorO downloads; the others just receive the
        ' properties set above.
        If hidFindDocIsMorO.Value = 1 Then
            DocumentChecklistMandatory.DownloadAttachedFiles()
        ElseIf hidFindDocIsMorO.Value = 4 Then
            DocumentChecklistNoc.DownloadAttachedFiles()
        ElseIf hidFindDocIsMorO.Value = 5 Then
            DocumentChecklistAffi.DownloadAttachedFiles()
        Else
            DocumentChecklistOptional.DownloadAttachedFiles()
        End If

    End Sub
    ''' <summary>
    ''' Saves the whole form: it creates the proposal record if needed, then updates its message
    ''' document and stores attachments, folders and the document checklist. It ends by redirecting,
    ''' so anything after it in the request does not run.
    ''' </summary>
    Private Sub saveAll()
        Dim objProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails
        Dim objMsgDocument As New CSMsgFLow.VMsgDocument
        Dim ArrMsgAttachList As New ArrayList()
        Dim objAttachment As New CSMsgFLow.Attachment


        ' Loads the record keyed by hidProposalId. In create mode, before the first save, nothing
        ' matches and ProposalId stays 0, which triggers creation below.
        objProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.Proposal_Temp_No, hidProposalId.Value, "TCDataSource")
        If iVal = 1 And objProjectDetails.ProposalId = 0 Then
            'A new proposal of the applicant: its row, its message (DocId = ProposalId), its temporary number and folder
            objProjectDetails.ApplicantId = iSessionID
            objProjectDetails.CaseType = Val(txtCaseType.Value)
            'The page makes a building plan (ProposedProject 1 of AddProposal.xml) for a building permission (the site-visit checklist's type)
            objProjectDetails.ProjectType = 1
            objProjectDetails.Category = RALNETEC.BPAMS.clsEnums.enApplicationType.Building
            objProjectDetails.ProposalDate = Now
            objProjectDetails.CreatedOfficeId = Val(config_session.SessionValue(config_session.enConfigKeys.OfficeID))
            ' Save must come first, because DocId, TempNo and FolderPath are all derived from the
            ' new ProposalId, and Update then stores them.
            objProjectDetails.Save()
            objProjectDetails.DocId = objProjectDetails.ProposalId
            ' The "0000" format pads to four digits: id 57 gives "TMP/<year>/0057", while id 12345
            ' prints in full.
            objProjectDetails.TempNo = "TMP/" & Now.Year & "/" & objProjectDetails.ProposalId.ToString("0000")
            objProjectDetails.FolderPath = New BPAMSCommon().getFolderName(objProjectDetails.CaseType, objProjectDetails.RevisionNo, objProjectDetails.TempNo)
            objProjectDetails.Update()
            ' The new id is written back so savedocumentlist and the messages below use it.
            hidProposalId.Value = objProjectDetails.ProposalId
        End If
        ' The message document, whose DocId equals the ProposalId, is tagged with the record type
        ' and the applicant as its source.
        objMsgDocument = objMsgDocument.GetDocumentById(objProjectDetails.DocId, False)
        objMsgDocument.MsgSrcClsId = CSWorkFlow.Record_Attachments.RecordType.DevloperRegistration
        objMsgDocument.MsgSrcId = objProjectDetails.ApplicantId 'Applicant Id
        objMsgDocument.MessageManagementChanged = True
        objMsgDocument.Update()


        Dim objMessage As CSMsgFLow.Message
        objMessage = New CSMsgFLow.Message
        objMessage.CurrentDesignationID = iDesignationID
        ' Sets the message's current designation to the saving user's designation.
        objMessage.UpdateCurrentDesignationID(objProjectDetails.DocId)
        objMessage = Nothing
        objMsgDocument.MsgSrcClsId = CSWorkFlow.Record_Attachments.RecordType.DevloperRegistration

        ' SaveAttachment appends the new files to objMsgDocument and updates it again.
        SaveAttachment(objAttachment, objMsgDocument, ArrMsgAttachList, objProjectDetails.DocId)

        Call CreateFolderPath(objProjectDetails.DocId, objProjectDetails.FolderPath)


        ' The checklist is saved here only for the in-page checklist, not when
        ' LoadNewDocumentChecklist=1, and not when the checklist tab is hidden.
        If Val(GetConfigValue("LoadNewDocumentChecklist")) = 0 Then

            If GetConfigValue("DocumentsChecklistHide") = "1" Then

            Else
                savedocumentlist(CType(hidProposalId.Value, Integer))
            End If
        End If

        Dim msg, urlMsg, CSRedirectPage As String


        If iVal = 1 Then
            ' The message uses the file number once one has been assigned, and the temporary
            ' number otherwise.
            If Not Trim(objProjectDetails.FileNo) = "" Then
                msg = "Proposal with File Number: " & objProjectDetails.FileNo + " is Created."
            Else
                msg = "Proposal with File Number: " & objProjectDetails.TempNo & " is Created."

            End If
            hidAttachmentNumber.Value = Replace(objProjectDetails.TempNo, "/", "_")

            ' The value 1 is appended straight to the configured AddProposal path (5, 0), followed
            ' by the message and the new proposal id.
            urlMsg = getClientPath("AddProposal.aspx", 5, 0) & 1 & "&error=" & msg & "&iProposalId=" & objProjectDetails.ProposalId
            hidShowProposalReceipt.Value = getClientPath("CreateProposal.aspx", 26, 1)
            ' The receipt path is built only when the CreateProposal entry (26, 1) is "1".
            If hidShowProposalReceipt.Value = "1" Then
                hidProposalReceiptPath.Value = getClientPath("CreateProposal.aspx", 26, 0) & "iProposalID=" & objProjectDetails.ProposalId
            End If

            ' Cases other than developer cases redirect on the server. Developer cases write a
            ' script that may open the receipt in the parent window before navigating.
            If Not txtCaseType.Value = RALNETEC.BPAMS.clsEnums.enCaseType.Developer Then
                Response.Redirect(urlMsg)
            Else
                If Trim(hidShowProposalReceipt.Value) = "1" Then
                    Response.Write("<script language='javascript'> {   window.parent.SetFancySizeDynamic('" & Trim(hidProposalReceiptPath.Value) & "', 600, 400);location.href = '" & urlMsg & "'; }</script>")
                Else
                    Response.Write("<script language='javascript'> {  location.href = '" & urlMsg & "'; }</script>")

                End If

            End If

        Else
            msg = "Proposal Updated."
            ' Edit mode returns to the ViewProposal link that was stored when the page first
            ' loaded.
            Response.Redirect(hidCleintPath.Value & "&sError=" & msg)
        End If
    End Sub

    ''' <summary>
    ''' Response.Redirect inside saveAll ends the request with ThreadAbortException. The Catch here
    ''' sees it too, but the runtime raises it again at the end of the Catch, so the redirect still
    ''' happens.
    ''' </summary>
    Protected Sub save_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            saveAll()
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Adds new architectural attachments to the message document and, when enabled, saves new
    ''' structural drawings as record attachments under the proposal folder.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As CSMsgFLow.Attachment, ByVal objMsgDocument As CSMsgFLow.VMsgDocument, ByVal ArrMsgAttachList As ArrayList, ByVal MsgId As Long)

        Dim iCount As Integer
        Dim iMsgAttachOrder As Integer
        ' Attach order starts at 0 when creating and continues from the document's last order when
        ' editing. For example, a last order of 3 and two new files give orders 4 and 5, and 5 is
        ' stored back.
        If iVal = 1 Then
            iMsgAttachOrder = 0
        Else
            iMsgAttachOrder = objMsgDocument.LastAttachOrder
        End If

        ' The folder comes from the iId proposal, not from the MsgId argument.
        Dim folderpath = getFolderpath(MessageId)

        ' An empty hidden field splits into one empty entry, which the length test skips. The name
        ' and path lists must be the same length, or no architectural file is saved.
        Dim FileName() As String = Split(hidAllName.Value, "$$$")
        Dim FilePath() As String = Split(hidAllPath.Value, "$$$")
        Dim arrAttachId() As String = Split(hidAttachId.Value, "$$$")
        If FileName.Length > 0 And FilePath.Length > 0 Then
            If FileName.Length = FilePath.Length Then
                For iCount = 0 To FileName.Length - 1

                    ' Entries with names or paths of two characters or fewer are skipped. A path
                    ' with a ".." segment is also skipped: slashes are normalised and the path is
                    ' wrapped in backslashes first, so "a/../b" becomes "\a\..\b\" and matches.
                    If FileName(iCount).ToString.Length > 2 And FilePath(iCount).ToString.Length > 2 And Not ("\" & FilePath(iCount).Replace("/", "\") & "\").Contains("\..\") Then
                        ' Only id "0" entries are new. Rows already saved keep their attachment
                        ' records.
                        If arrAttachId(iCount).ToString.Trim = "0" Then
                            objAttachment = New CSMsgFLow.Attachment
                            objAttachment.AttachedFileName = FileName(iCount)
                            objAttachment.Attachment = FilePath(iCount)
                            objAttachment.AttachedBy = CType(config_session.SessionValue(config_session.enConfigKeys.iSessionID), Long)
                            objAttachment.AttachedOn = Now
                            ' FileInfo is used here only to take the extension from the file name.
                            Dim a As New IO.FileInfo(FileName(iCount))
                            objAttachment.Extension = a.Extension
                            objAttachment.AttachOrder = iMsgAttachOrder + 1
                            iMsgAttachOrder = iMsgAttachOrder + 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = iMsgAttachOrder
                objMsgDocument.Update()

            End If

            ' The structural block sits outside the equal-length check, so structural files are
            ' saved even when the architectural lists do not line up.
            If Val(GetConfigValue("IsStructuralDrawingShowHide")) = 1 Then
                hidStructuralDwgShowHide.Value = 1
                Dim Attachment As New CSWorkFlow.Record_Attachments()
                folderpath = folderpath + "\StructuralDrawing"
                Dim FileNameStructure() As String = Split(hidSAllName.Value, "$$$")
                Dim FilePathStructure() As String = Split(hidAllSPath.Value, "$$$")
                Dim arrAttachIdStruct() As String = Split(hidSAttachId.Value, "$$$")
                If FileNameStructure.Length > 0 And FilePathStructure.Length > 0 Then
                    If FileNameStructure.Length = FilePathStructure.Length Then
                        For iCount = 0 To FileNameStructure.Length - 1

                            If FileNameStructure(iCount).ToString.Length > 2 And FilePathStructure(iCount).ToString.Length > 2 Then
                                If arrAttachIdStruct(iCount).ToString.Trim = "0" Then
                                    Call CreateFolderPath(folderpath, FilePathStructure(iCount), False)
                                    Attachment.ReferenceId = MsgId
                                    Attachment.RecordType = CSWorkFlow.Record_Attachments.RecordType.StructuralDrawingAttachID
                                    Attachment.RecordSubType = CSWorkFlow.Record_Attachments.RecordSubType.StructuralDrawingAttachID
                                    Attachment.FlowId = 3
                                    'Adding some variable as per new nomenclature Of Proposal table on 14/09/2015
                                    Attachment.AttachedFileName = FileNameStructure(iCount)
                                    Attachment.AttachedOn = Now.Date()
                                    ' For example, folder "Proposal\F1\StructuralDrawing" and path
                                    ' "\Doc\DocDepo\s1.pdf" give
                                    ' "\Proposal\F1\StructuralDrawing\s1.pdf".
                                    Attachment.Attachment = "\" & folderpath & "\" + FilePathStructure(iCount).Replace("\Doc\DocDepo\", "")
                                    Attachment.AttachedBy = config_session.SessionValue(config_session.enConfigKeys.iSessionID)
                                    Attachment.Save()

                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Saves all four checklists for the proposal, using txtCaseType unless the plot decides the
    ''' case type.
    ''' </summary>
    Private Sub savedocumentlist(ByVal PropId As Integer)

        Dim iDepartmentID1 As Integer
        Dim iCaseType As Integer = Val(txtCaseType.Value)
        If Not GetConfigValue("LoadDocumentsFor") = String.Empty Then
            Dim strLoadDocumentsFor As String

            '-----------------------------------
            'For PlotWise Documents.
            '-----------------------------------
            strLoadDocumentsFor = GetConfigValue("LoadDocumentsFor")
            Select Case strLoadDocumentsFor
                ' Plot-driven case type: LocationType 2 gives 2 and any other positive type gives
                ' 1. If there is no plot or no location type, the method returns before any
                ' checklist is saved.
                Case "PlotDetails"

                    Dim objColonyPlot As B_Colony_Plots = New B_Colony_Plots()
                    objColonyPlot.GetPlotDetails(0, Val(hidProposalId.Value), "TCDataSource")
                    If objColonyPlot.ProposalId > 0 Then
                        If objColonyPlot.LocationType > 0 Then
                            If Not objColonyPlot.LocationType = 2 Then
                                iCaseType = 1
                            Else
                                iCaseType = 2
                            End If
                            'Document Status Sub Status changed as nothing has been created yet.
                            Dim objBP_Proposal_Status1 As BP_Proposal_Status = New BP_Proposal_Status()
                            objBP_Proposal_Status1.GetByProcessID(Val(hidProposalId.Value), "TCDataSource")
                            ' The document sub-status is reset to 0 unless the edit flag is 1. The
                            ' status record is updated in both cases.
                            If Val(hidEditFlag.Value) = 1 Then
                            Else
                                objBP_Proposal_Status1.DocSubStatus = 0

                            End If
                            objBP_Proposal_Status1.Update()
                        Else
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
            End Select
        End If

        If Val(hidDeptID.Value) > 0 Then
            iDepartmentID1 = CInt(hidDeptID.Value)
        Else
            iDepartmentID1 = CType(config_session.SessionValue(config_session.enConfigKeys.iDepartmentID), Integer)
        End If

        DocumentChecklistMandatory.ProposalId = PropId
        DocumentChecklistMandatory.Casetype = iCaseType
        DocumentChecklistMandatory.DeptID = iDepartmentID1
        DocumentChecklistMandatory.PassAllparameter = False


        ' The mandatory list is saved with the case type before the DefaultDocProcessId remap. The
        ' other three use the remapped value, whatever their required flags are.
        DocumentChecklistMandatory.saveDocumentList()
        If iCaseType = 2 Then
            If Val(GetConfigValue("DefaultDocProcessId")) = 1 Then
                iCaseType = 1
            End If
        End If
        DocumentChecklistOptional.ProposalId = PropId
        DocumentChecklistOptional.DeptID = iDepartmentID1
        DocumentChecklistOptional.Casetype = iCaseType
        DocumentChecklistOptional.PassAllparameter = False
        DocumentChecklistOptional.saveDocumentList()
        DocumentChecklistNoc.ProposalId = PropId
        DocumentChecklistNoc.Casetype = iCaseType
        DocumentChecklistNoc.DeptID = iDepartmentID1
        DocumentChecklistNoc.PassAllparameter = False

        DocumentChecklistNoc.saveDocumentList()
        DocumentChecklistAffi.ProposalId = PropId
        DocumentChecklistAffi.Casetype = iCaseType
        DocumentChecklistAffi.DeptID = iDepartmentID1
        DocumentChecklistAffi.PassAllparameter = False

        DocumentChecklistAffi.saveDocumentList()

    End Sub
    ''' <summary>
    ''' Handles only the "ChangeDocument" argument; other arguments do nothing. It reloads all four
    ''' checklists for the current txtCaseType, without the remap from case type 2 to 1.
    ''' </summary>
    Protected Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest

        Try

            Select Case e.Argument
                Case "ChangeDocument"
                    Dim iDepartmentID1 As Integer
                    If Val(hidDeptID.Value) > 0 Then
                        iDepartmentID1 = (hidDeptID.Value)
                    Else
                        iDepartmentID1 = CType(config_session.SessionValue(config_session.enConfigKeys.iDepartmentID), Integer)
                    End If

                    DocumentChecklistMandatory.ProposalId = Val(hidProposalId.Value)
                    DocumentChecklistMandatory.Casetype = Val(txtCaseType.Value)
                    DocumentChecklistMandatory.DeptID = iDepartmentID1
                    DocumentChecklistMandatory.IsPropsalChkRequired = False
                    DocumentChecklistMandatory.PassAllparameter = False

                    DocumentChecklistOptional.Casetype = Val(txtCaseType.Value)
                    DocumentChecklistOptional.DeptID = iDepartmentID1
                    DocumentChecklistOptional.IsPropsalChkRequired = False
                    DocumentChecklistOptional.PassAllparameter = False
                    'call to load the documents checklist
                    'Mandatory=1 optional=2
                    DocumentChecklistOptional.ProposalId = Val(hidProposalId.Value)

                    DocumentChecklistNoc.ProposalId = Val(hidProposalId.Value)
                    DocumentChecklistNoc.Casetype = Val(txtCaseType.Value)
                    DocumentChecklistNoc.DeptID = iDepartmentID1
                    DocumentChecklistNoc.IsPropsalChkRequired = False
                    DocumentChecklistNoc.PassAllparameter = False
                    'call to load the documents checklist
                    'Mandatory=1 optional=2

                    DocumentChecklistAffi.ProposalId = Val(hidProposalId.Value)
                    DocumentChecklistAffi.Casetype = Val(txtCaseType.Value)
                    DocumentChecklistAffi.DeptID = iDepartmentID1
                    DocumentChecklistAffi.IsPropsalChkRequired = False
                    DocumentChecklistAffi.PassAllparameter = False
                    'call to load the documents checklist
                    'Mandatory=1 optional=2

                    DocumentChecklistMandatory.ChangeDocument()
                    DocumentChecklistOptional.ChangeDocument()
                    DocumentChecklistNoc.ChangeDocument()
                    DocumentChecklistAffi.ChangeDocument()

                    Dim objNTDocumentMaster As RALNETEC.BPAMS.NT_DocumentMaster = New RALNETEC.BPAMS.NT_DocumentMaster()
                    Dim dt As DataTable = New DataTable()
                    ' Unlike fillDocumentCheck, these checks can also make a list visible again
                    ' once the master has documents for the new case type.
                    dt = objNTDocumentMaster.GetDocumentCheckList(Val(txtCaseType.Value), 2, -1, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iDepartmentID1, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                    If Not dt Is Nothing Then
                        If dt.Rows.Count = 0 Then
                            DocumentChecklistOptional.Visible = False
                        Else
                            DocumentChecklistOptional.Visible = True
                        End If
                    Else
                        DocumentChecklistOptional.Visible = False
                    End If

                    objNTDocumentMaster = New RALNETEC.BPAMS.NT_DocumentMaster()
                    dt = New DataTable()
                    dt = objNTDocumentMaster.GetDocumentCheckList(Val(txtCaseType.Value), 5, -1, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iDepartmentID1, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                    If Not dt Is Nothing Then
                        If dt.Rows.Count = 0 Then
                            DocumentChecklistAffi.Visible = False
                        Else
                            DocumentChecklistAffi.Visible = True
                        End If
                    Else
                        DocumentChecklistAffi.Visible = False
                    End If

                    objNTDocumentMaster = New RALNETEC.BPAMS.NT_DocumentMaster()
                    dt = New DataTable()
                    dt = objNTDocumentMaster.GetDocumentCheckList(Val(txtCaseType.Value), 4, -1, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iDepartmentID1, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                    If Not dt Is Nothing Then
                        If dt.Rows.Count = 0 Then
                            DocumentChecklistNoc.Visible = False
                        Else
                            DocumentChecklistNoc.Visible = True
                        End If
                    Else
                        DocumentChecklistNoc.Visible = False
                    End If

            End Select
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Returns "Proposal\" plus the stored folder of the proposal with the given id. For example,
    ''' folder "F1" gives "Proposal\F1", relative to the upload root.
    ''' </summary>
    Private Function getFolderpath(ByVal msgid As Integer) As String
        Dim folderpath As String
        Dim ProjectDetails As RALNETEC.BPAMS.B_ProjectDetails = New RALNETEC.BPAMS.B_ProjectDetails()
        ProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.Proposal_ID, msgid, "TCDataSource")

        If Not ProjectDetails Is Nothing Then
            folderpath = "Proposal\" + ProjectDetails.FolderPath
        Else

        End If
        Return folderpath
    End Function

End Class
