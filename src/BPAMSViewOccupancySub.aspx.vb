Imports System
Imports System.Collections
Imports CSWorkFlow
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports CSMsgFLow
Imports System.Web.HttpContext
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.IO
Imports FarPoint.Web.Spread
Imports System.Data

Partial Public Class ViewProposalOccupancy
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Assigned only inside the first-load branch of Page_Load, from the session designation. The
    ''' page object is rebuilt on every request, so on postbacks, such as the Confirm handler
    ''' calling DocumentDetails, this field is still 0. The first-load value is also copied into
    ''' hidDesignatinID for the client.
    ''' </summary>
    Private iDesignationID As Integer
    ''' <summary>
    ''' Set to 200 in Page_Load on every request, before any event handler runs. Each checklist
    ''' control receives this value as its Casetype, both when filling and when saving or
    ''' downloading, rather than the proposal's own case type.
    ''' </summary>
    Private iDocumentProcessID As Integer

#Region " "
    ''' <summary>
    ''' The query value is converted implicitly to Integer. A missing "iID" becomes 0 and a
    ''' non-numeric one throws. The page also uses it as the message id for the workflow, drawing
    ''' and remark lookups.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return Request.QueryString("iID")
        End Get
    End Property
    ''' <summary>
    ''' Read from the query string on every access. It is passed to the workflow flow and target
    ''' objects and forwarded to the client toolbar link.
    ''' </summary>
    Public ReadOnly Property FlowId() As Integer
        Get
            Return Request.QueryString("FlowId")
        End Get
    End Property

    ''' <summary>
    ''' Mode 1 is the only value that leaves document editing and drawing upload enabled in
    ''' Page_Load. Mode 2 skips the workflow read-marking in fillProposalDetails.
    ''' </summary>
    Public ReadOnly Property Mode() As Integer
        Get
            Return Request.QueryString("mode")
        End Get
    End Property

    ''' <summary>
    ''' Used only by SaveAttachment. A value of 1 restarts attachment ordering from zero; any other
    ''' value continues from the document's last attach order.
    ''' </summary>
    Public ReadOnly Property ival() As Integer
        Get
            Return Request.QueryString("ival")
        End Get
    End Property
    ''' <summary>
    ''' Val parses a leading number and ignores the rest, so "3x" gives 3, and an absent or empty
    ''' value gives 0 instead of throwing.
    ''' </summary>
    Public ReadOnly Property iBack() As Integer
        Get
            If Request.QueryString("iBack") Is Nothing Or Request.QueryString("iBack") = "" Then
                Return 0
            Else
                Return Val(Request.QueryString("iBack"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' An absent or empty value gives 0. Any other value is converted implicitly, so a non-numeric
    ''' value throws.
    ''' </summary>
    Public ReadOnly Property Scrutiny() As Integer
        Get
            If Request.QueryString("Scrutiny") Is Nothing Or Request.QueryString("Scrutiny") = "" Then
                Return 0
            Else
                Return Request.QueryString("Scrutiny")
            End If
        End Get
    End Property

    ''' <summary>
    ''' The Integer 0 returned for a missing value becomes the string "0". Callers therefore never
    ''' see an empty DrawingState, only "0" or the raw query text.
    ''' </summary>
    Public ReadOnly Property DrawingState() As String
        Get
            If Request.QueryString("DrawingState") Is Nothing Or Request.QueryString("DrawingState") = "" Then
                Return 0
            Else
                Return Request.QueryString("DrawingState")
            End If
        End Get
    End Property
    ''' <summary>
    ''' When present, the error text is HTML-encoded before Page_Load shows it in lblerror.
    ''' </summary>
    Public ReadOnly Property sErr() As String
        Get
            Return Request.QueryString("sError")
        End Get
    End Property

    ''' <summary>
    ''' ManDoc, OptDoc and AllDoc each show their checklist panel only when the trimmed, upper-cased
    ''' value equals "YES".
    ''' </summary>
    Public ReadOnly Property ManDoc() As String
        Get
            Return Request.QueryString("ManDoc")
        End Get
    End Property
    Public ReadOnly Property OptDoc() As String
        Get
            Return Request.QueryString("OptDoc")
        End Get
    End Property
    Public ReadOnly Property AllDoc() As String
        Get
            Return Request.QueryString("AllDoc")
        End Get
    End Property

    ''' <summary>
    ''' Only a missing parameter becomes an empty string, and fillDocumentCheck treats empty as "use
    ''' the default column set". An explicitly empty query value also arrives here as an empty
    ''' string.
    ''' </summary>
    Public ReadOnly Property sDocVisibleColumn() As String
        Get
            If Request.QueryString("sDocVisibleColumn") Is Nothing Then
                Return ""
            Else
                Return Request.QueryString("sDocVisibleColumn")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Empty means fillDocumentCheck disables column "0" on all three checklists; otherwise the
    ''' given list is passed through unchanged.
    ''' </summary>
    Public ReadOnly Property sDocDisableColumn() As String
        Get
            If Request.QueryString("sDocDisableColumn") Is Nothing Then
                Return ""
            Else
                Return Request.QueryString("sDocDisableColumn")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Compared upper-cased in Page_Load. "NO" hides all toolbars, "STATUS" shows the general
    ''' toolbar and forces read-only document state, and any other value loads the client toolbar
    ''' frame.
    ''' </summary>
    Public ReadOnly Property VisibleToolBar() As String
        Get
            Return Request.QueryString("VisibleToolBar")
        End Get
    End Property
    ''' <summary>
    ''' Val turns a missing or non-numeric value into 0. The result is forwarded to the attachment
    ''' frame's query string.
    ''' </summary>
    Public ReadOnly Property iAttachCount() As Integer
        Get
            Return Val(Request.QueryString("iAttachCount"))
        End Get
    End Property
    ''' <summary>
    ''' Val makes a missing value 0. Page_Load stores it in hidiMsgSubID, and it is forwarded to the
    ''' toolbar and file-information frames.
    ''' </summary>
    Public ReadOnly Property iMsgSubTypeID() As Integer
        Get
            Return Val(Request.QueryString("iMsgSubTypeID"))
        End Get
    End Property

    Public ReadOnly Property sModule() As String
        Get
            Return Request.QueryString("sModule")
        End Get
    End Property
    ''' <summary>
    ''' Converted implicitly, so a missing value becomes 0 and a non-numeric value throws. It is
    ''' copied into hidLegal and forwarded to the client toolbar.
    ''' </summary>
    Public ReadOnly Property Legal() As Integer
        Get
            Return Request.QueryString("Legal")
        End Get
    End Property
    Public ReadOnly Property iStatus() As Integer
        Get
            Return Request.QueryString("iStatus")
        End Get
    End Property

    ''' <summary>
    ''' Only the exact text "No" hides Tab1; any other value, including a missing one, leaves it
    ''' visible.
    ''' </summary>
    Public ReadOnly Property sHideShowTab() As String
        Get
            Return Request.QueryString("sHideShowTab")
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Everything before the IsPostBack test runs on every request, including handler postbacks:
    ''' configuration, styling, tab setup and loading the proposal id into hidProposalID. Handlers
    ''' rely on that field being set. Data loading runs only on the first request. Any exception is
    ''' caught, and its message is shown in lblerror.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            seConfigBPAMS.Web.Config.IniPage(Page, "")
            seTbGeneral.AccessRight = Config_Session.AccessRights
            seTbGeneral.ImagePath = Config_Session.ImagePath & "icons"
            ' Both the stored organisation short name and the message sub-type are written to
            ' hidden controls, so they survive postbacks and are readable by client script.
            hidOrgShortName.Text = Config_Session.SessionValue(Config_Session.enConfigKeys.OrganisationShortName)
            hidLegal.Value = Legal
            If iMsgSubTypeID <> 0 Then
                hidiMsgSubID.Value = iMsgSubTypeID
            Else
                hidiMsgSubID.Value = 0
            End If
            'For Adding Color of Subheadings....
            Dim sBgColor As String = ""
            ' A configured color is applied to both remark header tables and kept in hidColor for
            ' client-side use. An empty setting leaves their default colors.
            sBgColor = Config_Session.GetConfigValue("ColorCodeOtherDetails")
            If sBgColor <> "" Then
                tabHRemarks.BgColor = sBgColor
                tabHRRemarks.BgColor = sBgColor
                hidColor.Value = sBgColor
            End If
            ' The style choice is made on every request, because the spread headers must be set up
            ' again each time the page is built.
            If Config_Session.GetConfigValue("NewStyleSheet") = "Yes" Then
                fnCommon.SetSpreadHeaders(FpRejectionRemarks.ActiveSheetView)
                fnCommon.SetSpreadHeaders(fpsUserRemarks.ActiveSheetView)
            Else
                fnCommon.InitSpreadHeaders(FpRejectionRemarks.ActiveSheetView)
                fnCommon.InitSpreadHeaders(fpsUserRemarks.ActiveSheetView)
            End If

            'Set vallues for GIFT....
            If hidOrgShortName.Text = "GIFT" Then
                imgSelectDate.Src = "../images/icons/calendar.gif"
                imgCancelDate.Src = "../images/icons/calender1.gif"
                DocumentChecklistMandatory.ListLabel = "Design Basis Report(DBR)"
            End If

            'Document Parameters
            Dim sTabName As String
            ' An empty tab-name setting keeps the first tab's existing text. Likewise, blank skin
            ' name and skin path settings leave the tab strip's defaults in place.
            sTabName = Config_Session.GetConfigValue("AddProposalTabName")
            iDocumentProcessID = 200
            Dim skinname As String
            Dim skinImagePath As String
            skinname = Config_Session.GetConfigValue("SkinNameCreateProposal")
            skinImagePath = Config_Session.GetConfigValue("SkinImagePathCreateProposal")
            If Not Trim(skinname) = "" Then
                RadTabStrip1.Skin = skinname
            End If
            If Not Trim(skinImagePath) = "" Then
                RadTabStrip1.SkinsPath = skinImagePath
            End If

            If Not Trim(sTabName) = "" Then
                RadTabStrip1.Tabs.Item(0).Text = sTabName
            End If

            If Not sErr = "" Then
                lblerror.Text = Server.HtmlEncode(sErr)
            End If
            If Trim(UCase(ManDoc)) = "YES" Then
                pnlManDoc.Visible = True
            End If
            If Trim(UCase(OptDoc)) = "YES" Then
                pnlOptDoc.Visible = True
            End If
            If Trim(UCase(AllDoc)) = "YES" Then
                pnlAllDoc.Visible = True
            End If
            ' The setting is a '#'-separated list of tab captions, for example "Plot#NOC". Each
            ' entry is hidden by matching its exact tab text.
            If Not Trim(Config_Session.GetConfigValue("HideTabsOC")) = "" Then
                Dim sTabStr As String() = Config_Session.GetConfigValue("HideTabsOC").Split("#")
                For i As Integer = 0 To sTabStr.Length - 1
                    RadTabStrip1.FindTabByText(sTabStr(i)).Visible = False
                Next
            End If
            Dim objProposal As New B_ProjectDetails
            ' The proposal is looked up from the message id on every request. Its proposal id is
            ' stored in hidProposalID, which every fill and save method below reads.
            objProposal.GetDetailById(B_ProjectDetails.enGetByID.ProjectId, MessageId)
            With objProposal
                hidProposalID.Text = .ProposalId
                ' The session object id holds the proposal id only while this request is
                ' processed; it is cleared again at the end of the Try block.
                Config_Session.SessionValue(Config_Session.enConfigKeys.iObject_ID) = hidProposalID.Text
            End With
            If sHideShowTab = "No" Then
                Tab1.Visible = False
            End If
            ' Data loading and role-based visibility run once, on first load. Later postbacks keep
            ' the values through view state and hidden fields.
            If Not IsPostBack Then
                fnCommon.SetSpreadHeaders(fpChallanInformation.ActiveSheetView)
                iDesignationID = Config_Session.SessionValue(Config_Session.enConfigKeys.iDesignationID)
                hidDesignatinID.Value = iDesignationID
                Dim objProposalStatus As New BP_Proposal_Status
                ' DocSubStatus 1 is treated as "hard copies received". In that case Save is shown
                ' in place of the confirm-file button; otherwise the reverse applies.
                objProposalStatus.GetByProcessID(hidProposalID.Text)

                If objProposalStatus.DocSubStatus = 1 Then
                    btnSave1.Visible = True
                    btnConfirmFile.Visible = False
                Else
                    btnSave1.Visible = False
                    btnConfirmFile.Visible = True
                End If

                Dim strMultipleAttachFiles As String = Config_Session.GetConfigValue("MultipleAttachFiles")
                ' Multiple attachment files are enabled on all three checklists only when the
                ' setting is present and equals "true", ignoring case and surrounding spaces.
                If strMultipleAttachFiles <> Nothing Then
                    If strMultipleAttachFiles.Trim.ToLower = "true" Then
                        DocumentChecklistMandatory.bMultipleAttachFiles = True
                        DocumentChecklistOptional.bMultipleAttachFiles = True
                        DocumentChecklistAll.bMultipleAttachFiles = True
                    End If
                End If


                ' The document state is chosen by the first matching designation list: receive
                ' gives "1", verify gives "2" and attach gives "3". A designation listed under
                ' both receive and verify therefore gets "1". The STATUS toolbar and Mode checks
                ' below run later and can still override this to "0".
                If isIdinString(iDesignationID, "DocumentRecvDesignationId") = True Then
                    hidDocumentState.Value = "1"
                ElseIf isIdinString(iDesignationID, "DocumentVerifyDesignationId") = True Then
                    hidDocumentState.Value = "2"
                    btnSave1.Visible = True
                    ' Verifiers in scrutiny mode still see Save, but the document state is set
                    ' back to read-only "0".
                    If Scrutiny = 1 Then
                        hidDocumentState.Value = "0"
                    End If
                ElseIf isIdinString(iDesignationID, "DocumentAttachDesignationId") = True Then
                    hidDocumentState.Value = "3"
                Else
                    hidDocumentState.Value = "0"
                    btnSave1.Visible = False
                End If
                If UCase(VisibleToolBar) = "STATUS" Then
                    hidDocumentState.Value = "0"
                    btnSave1.Visible = False
                End If
                If Mode <> 1 Then
                    hidDocumentState.Value = "0"
                    btnSave1.Visible = False
                End If
                ' In the final else branch, the client toolbar frame is shown and getClientToolBar
                ' sets its link.
                If UCase(VisibleToolBar) = "NO" Then
                    IfrmToolBarClient.Visible = False
                    tdblack1.Visible = False
                    tdblack.Visible = False
                    seTbGeneral.Visible = False
                    btnSave1.Visible = False
                Else
                    If UCase(VisibleToolBar) = "STATUS" Then
                        IfrmToolBarClient.Visible = False
                        tdblack1.Visible = True
                        tdblack.Visible = True
                        seTbGeneral.Visible = True
                    Else
                        seTbGeneral.Visible = False
                        IfrmToolBarClient.Visible = True
                        getClientToolBar()
                    End If
                End If
                ' The drawing controls start hidden. Exactly one of two views is then shown: the
                ' upload frame, or the read-only drawing list.
                hidCaseType.Value = objProposal.CaseType
                btnSaveAttachDwg.Visible = False
                tabAutoDcrFile.Visible = False
                ifrmAttachment.Visible = False
                If UCase(VisibleToolBar) <> "STATUS" Then
                    ' Only architect, license-engineer and structural-engineer designations,
                    ' outside STATUS mode, with Scrutiny 0 and Mode 1, get the upload frame. Every
                    ' other combination gets the read-only list of approved drawings.
                    If iDesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Or iDesignationID = Val(Config_Session.GetConfigValue("LicenseEngineer")) Or iDesignationID = Val(Config_Session.GetConfigValue("StructuralEngineerID")) Then
                        If Scrutiny = 0 And Mode = 1 Then
                            btnSaveAttachDwg.Visible = True
                            ifrmAttachment.Visible = True
                            ShowAttachmentDetails(objProposalStatus.DwgSubStatus)
                        Else
                            tabAutoDcrFile.Visible = True
                            fillAttachmentDetails(objProposalStatus.DwgSubStatus)
                        End If
                    Else
                        tabAutoDcrFile.Visible = True
                        fillAttachmentDetails(objProposalStatus.DwgSubStatus)
                    End If
                Else
                    tabAutoDcrFile.Visible = True
                    fillAttachmentDetails(objProposalStatus.DwgSubStatus)
                End If
                ' These calls run in this order. fillDocumentCheck needs iDesignationID, which is
                ' assigned above. DocumentDetails reads hidProposalID, which is set before the
                ' IsPostBack test.
                fillFileInformation()
                fillProposalDetails()
                fillDocumentCheck(hidProposalID.Text, hidCaseType.Value)
                fillProposalFlow()
                fillUserRemarks()
                fillRejectionRemarks(Val(hidProposalID.Text))
                ShowPlotDetails()
                ShowExtractDetails()
                ShowBuildingDetails()
                ShowNOCDetails()

                Me.DocumentDetails()
                fillPaymentDetails()
                hidPath.Text = objProposal.FolderPath
            End If

            ' Clears the proposal id placed in the session earlier in this request. This line is
            ' inside the Try block, so an exception raised earlier skips it.
            Config_Session.SessionValue(Config_Session.enConfigKeys.iObject_ID) = ""
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' The configuration value is a comma-separated list of designation ids, and each entry is
    ''' parsed with Val. For example, with "5, 12,30" an id of 12 returns True. An empty entry
    ''' parses as 0 and matches id 0. A missing setting returns False.
    ''' </summary>
    Private Function isIdinString(ByVal sId As String, ByVal sConfigName As String) As Boolean
        Dim iID As Integer
        Dim bReturn As Boolean = False
        iID = Val(sId)
        If Not Config_Session.GetConfigValue(sConfigName) Is Nothing Then
            Dim sDesignationArr As String() = Config_Session.GetConfigValue(sConfigName).ToString.Split(",")
            If sDesignationArr.Length > 0 Then
                For i As Integer = 0 To sDesignationArr.Length - 1
                    If iID = Val(sDesignationArr(i)) Then
                        bReturn = True
                        Exit For
                    Else
                        bReturn = False
                    End If
                Next
            Else
                bReturn = False
            End If
        End If
        Return bReturn
    End Function
    ''' <summary>
    ''' The configured client path is appended with the Mode value first, so the path is expected to
    ''' end with a parameter name and "=". The page's state is then forwarded as further query
    ''' parameters.
    ''' </summary>
    Private Sub getClientToolBar()
        Dim stbLink As String

        stbLink = BPAMSCommon.getClientPath("ViewOccupancy", 22, 0)

        If Trim(stbLink) <> "" Then
            Try
                ' Removing a src attribute that is absent is wrapped in an empty Try, so any
                ' failure here is ignored. The same pattern appears before every frame link below.
                IfrmToolBarClient.Attributes.Remove("src")
            Catch ex As Exception
            End Try
            stbLink &= Mode & "&iProposalId=" & hidProposalID.Text & "&FlowId=" & FlowId & "&Scrutiny=" & Scrutiny & "&iMsgSubTypeID=" & iMsgSubTypeID & "&sModule=" & sModule & "&DrawingState=" & DrawingState & "&IBack=" & iBack & "&iMessageId=" & MessageId & "&Legal=" & Legal & "&iStatus=" & iStatus
            IfrmToolBarClient.Attributes.Add("src", stbLink)

        Else
            ' With no configured client path, the toolbar frame stays visible but is collapsed to
            ' a 1-pixel height.
            IfrmToolBarClient.Attributes.Add("height", "1px")
        End If
    End Sub

    ''' <summary>
    ''' The file-information frame gets the configured client path, followed by a query string
    ''' carrying the message, proposal and message sub-type ids.
    ''' </summary>
    Private Sub fillFileInformation()
        Try
            IfBasic.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        Dim sLink As String
        sLink = BPAMSCommon.getClientPath("ViewOccupancy", 22, 2) & "?MessageId=" & MessageId & "&iProposalID=" & hidProposalID.Text & "&iMsgSubTypeID=" & iMsgSubTypeID

        IfBasic.Attributes.Add("src", sLink)
    End Sub
    Private Sub fillProposalDetails()
        Try
            IframeProposalInformation.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        Dim sLink As String
        ' The message id is appended directly, so the configured path must already end with its
        ' parameter name and "=".
        sLink = BPAMSCommon.getClientPath("ViewOccupancy", 22, 1) & MessageId
        IframeProposalInformation.Attributes.Add("src", sLink)

        ' Opening the page outside Mode 2 changes workflow state, unless the responder is closed.
        ' The flow is marked Read unless it is already Completed, and the target is set to
        ' response pending. Because this runs only from the first-load branch, postbacks do not
        ' repeat it.
        If Mode <> 2 Then
            Dim objFlow = New VMsgFlow(FlowId)
            Dim objTarget As New CSWorkFlow.VMsgFlowTarget(FlowId)
            Dim objactiveinflow As CSWorkFlow.VMsgFlowTarget
            Dim objHistoryflow As CSWorkFlow.VMsgFlow
            If objTarget.ResponderActive <> CSWorkFlow.VMsgFlowTarget.ResponderStatus.Closed Then
                ' objHistoryflow and objactiveinflow refer to the same objects as objFlow and
                ' objTarget, so the updates apply directly to the loaded flow and target.
                objHistoryflow = objFlow
                With objHistoryflow
                    If .FlowStatus <> CSWorkFlow.VFlow.Flow_Status.Completed Then
                        .FlowStatus = VFlow.Flow_Status.Read
                    Else
                        .FlowStatus = CSWorkFlow.VFlow.Flow_Status.Completed
                    End If
                    .Update()
                End With
                objactiveinflow = objTarget
                With objactiveinflow
                    .ResponderActive = CSWorkFlow.VMsgFlowTarget.ResponderStatus.Response_Pending
                    .Update()
                End With
            End If

        End If

    End Sub
    ''' <summary>
    ''' The plot, extract and NOC frames use fixed relative paths. Each passes the proposal id and
    ''' iVal=3.
    ''' </summary>
    Private Sub ShowPlotDetails()
        Try
            IframePlot.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        Dim sLink As String
        sLink = "../../../BpamsClient/NonTechScrutiny/PlotDetails.aspx?iProposalId=" & hidProposalID.Text & "&iVal=3"
        IframePlot.Attributes.Add("src", sLink)
    End Sub
    Private Sub ShowExtractDetails()
        Try
            IframeExtract.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        Dim sLink As String
        sLink = "../../../BpamsClient/NonTechScrutiny/PlotExtract.aspx?iProposalId=" & hidProposalID.Text & "&iVal=3"
        IframeExtract.Attributes.Add("src", sLink)
    End Sub
    Private Sub ShowBuildingDetails()
        Try
            IframeBuilding.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        Dim sLink As String
        ' The configured path, or the fallback when it is blank, must end with the proposal-id
        ' parameter. The proposal id and "&iVal=3" are appended directly to it.
        sLink = BPAMSCommon.getClientPath("AddProposal.aspx", 5, 2)
        If Trim(sLink) = "" Then
            sLink = "../BuildingDetailsSubmit.aspx?iProposalId="
        Else
            sLink = sLink
        End If
        IframeBuilding.Attributes.Add("src", sLink & hidProposalID.Text & "&iVal=3")
    End Sub
    Private Sub ShowNOCDetails()
        Try
            IframeNoc.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        Dim sLink As String
        sLink = "../../../BpamsClient/NOC/NocDetails.aspx?iProposalId=" & hidProposalID.Text & "&iVal=3"
        IframeNoc.Attributes.Add("src", sLink)
    End Sub
    ''' <summary>
    ''' The upload frame receives the message id, the query's attachment count and iVal=0.
    ''' </summary>
    Private Sub ShowAttachmentDetails(ByVal iDWGStatus As Integer)
        Try
            ifrmAttachment.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        ifrmAttachment.Attributes.Add("src", "../AttachFile.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=" & 0)
    End Sub
    ''' <summary>
    ''' Builds the read-only grid of approved .DWG drawings for the message. Each row has an icon,
    ''' the file name as a Download link, the uploader, the upload date and time, the stored path in
    ''' hidden column 8, and an optional Reports link. Any error is shown in lblerror, but the grid
    ''' height is still set afterwards.
    ''' </summary>
    Private Sub fillAttachmentDetails(ByVal iDWGStatus As Integer)
        Dim objMsgDocument As New CSMsgFLow.VMsgDocument
        Dim objHrmsExpert As New HRMS.Expert
        Dim objfncommon As New fnCommon
        Dim dt As New System.Data.DataTable
        Dim i As Integer, iAttachBy As Integer
        Try
            ' The same call, with the same arguments, is repeated in DownloadDwgAttach. The row
            ' index placed in each Download link must therefore select the same row there, which
            ' requires both queries to return rows in the same order.
            dt = VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
            If dt.Rows.Count > 0 Then

                ' The drawing count is stored in a hidden control for client use; when there are
                ' no drawings, it keeps its previous value.
                hidAttachedCnt.Text = dt.Rows.Count
                'Filling Cycle Size
                Dim sheet As SheetView
                sheet = fpAttachment.ActiveSheetView
                sheet.Rows.Count = dt.Rows.Count
                sheet.RowHeader.Columns(0).Resizable = False
                For i = 0 To sheet.Rows.Count - 1
                    Dim j As Long = i

                    sheet.Cells(i, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\..\images\icons\txt.gif")
                    ' The zero-based row index becomes the argument of the client Download call,
                    ' for example Download(0) for the first row.
                    sheet.Cells(i, 1).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Download(" & j & ")", "", "_self")
                    sheet.Cells(i, 1).Value = dt.Rows(i)("AttachedFileName")
                    sheet.Cells(i, 2).Value = "Added By"
                    sheet.Cells(i, 3).Value = " :"
                    iAttachBy = dt.Rows(i)("AttachedBy")
                    objHrmsExpert = objHrmsExpert.GetExpertByID(iAttachBy, "DataSource")
                    ' Stored names use "$" as a separator, which is shown as a space.
                    sheet.Cells(i, 4).Value = Replace(objHrmsExpert.Name, "$", " ")
                    sheet.Cells(i, 5).Value = "Date"
                    sheet.Cells(i, 6).Value = " :"
                    ' The date comes from the shared converter, and the time is appended in
                    ' long-time format. For example, "<converted date> 3:45:10 PM".
                    sheet.Cells(i, 7).Value = objfncommon.convertdate(dt.Rows(i)("AttachedOn")) & " " & FormatDateTime(CDate(dt.Rows(i)("AttachedOn")), DateFormat.LongTime)
                    sheet.Cells(i, 8).Value = dt.Rows(i)("Attachment")
                    sheet.Columns(8).Visible = False

                    If dt.Rows(i)("FolderName").ToString.Trim <> "" Then
                        ' Backslashes and single quotes in the folder name are escaped so it fits
                        ' inside a single-quoted JavaScript string. Rows with a blank folder name
                        ' get no Reports link.
                        sheet.Cells(i, 9).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Reports('" & dt.Rows(i)("FolderName").ToString.Replace("\", "\\").Replace("'", "\'") & "')", "", "_self")
                        sheet.Cells(i, 9).Value = "Reports"
                    End If
                Next
                ' When the drawing sub-status is one of 5, 7, 8, 11 or 14, only the first grid row
                ' is shaded and given the check icon.
                If iDWGStatus = 5 Or iDWGStatus = 7 Or iDWGStatus = 8 Or iDWGStatus = 11 Or iDWGStatus = 14 Then
                    sheet.Rows(0).BackColor = Drawing.Color.LightGray
                    sheet.Cells(0, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\..\images\icons\check.gif")
                End If
                sheet = Nothing
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
        fnCommon.setExactSpreadHeight(fpAttachment, 0)
        objMsgDocument = Nothing
    End Sub

    ''' <summary>
    ''' Configures the mandatory, optional and all-document checklist controls for this proposal.
    ''' The controls load their own data, so this method only sets parameters: proposal id, visible
    ''' and disabled columns, font size, case type and CSS class.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String)
        DocumentChecklistMandatory.ProposalId = Val(iProposalId)
        DocumentChecklistOptional.ProposalId = Val(iProposalId)
        DocumentChecklistAll.ProposalId = Val(iProposalId)

        ' The fixed column set "0,1,2,3,8,9,10" applies only when no visible-column list is in the
        ' query and the designation is architect, license engineer or structural engineer.
        ' Otherwise, the query value is passed through, even when it is empty.
        If sDocVisibleColumn = "" And (iDesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Or iDesignationID = Val(Config_Session.GetConfigValue("LicenseEngineer")) Or iDesignationID = Val(Config_Session.GetConfigValue("StructuralEngineerID"))) Then
            DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,8,9,10"
            DocumentChecklistOptional.VisibleColumn = "0,1,2,3,8,9,10"
            DocumentChecklistAll.VisibleColumn = "0,1,2,3,8,9,10"
        Else
            DocumentChecklistMandatory.VisibleColumn = sDocVisibleColumn
            DocumentChecklistOptional.VisibleColumn = sDocVisibleColumn
            DocumentChecklistAll.VisibleColumn = sDocVisibleColumn
        End If

        If sDocDisableColumn = "" Then
            DocumentChecklistMandatory.DisableColumn = "0"
            DocumentChecklistOptional.DisableColumn = "0"
            DocumentChecklistAll.DisableColumn = "0"
        Else
            DocumentChecklistMandatory.DisableColumn = sDocDisableColumn
            DocumentChecklistOptional.DisableColumn = sDocDisableColumn
            DocumentChecklistAll.DisableColumn = sDocDisableColumn
        End If

        ' The font size is applied only to the mandatory and optional lists, and only when the
        ' setting is non-blank.
        Dim strDocNameFont As String = Config_Session.GetConfigValue("DocumentFont_Size").Trim

        If strDocNameFont <> "" Then

            DocumentChecklistMandatory.DocNameFont_Size = strDocNameFont
            DocumentChecklistOptional.DocNameFont_Size = strDocNameFont
        End If


        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistAll.Casetype = iDocumentProcessID

        DocumentChecklistMandatory.cssClassGrid = "smallfont"
        DocumentChecklistOptional.cssClassGrid = "smallfont"
        DocumentChecklistAll.cssClassGrid = "smallfont"

    End Sub

    ''' <summary>
    ''' Postback that downloads files attached to one checklist row. hidFindDocIsMorO chooses the
    ''' list: 1 is mandatory, 2 is optional and 3 is all. The hidden text is compared numerically,
    ''' and any other number downloads nothing. The row comes from hidDocAttachRowID.
    ''' </summary>
    Private Sub DocAttachedxyz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedxyz.Click
        Dim objDocumentcheckList As New DocumentChecklist
        objDocumentcheckList.ProposalId = Val(hidProposalID.Text)
        objDocumentcheckList.DocAttachRowID = hidDocAttachRowID.Text
        Dim objproposal As New B_ProjectDetails
        objproposal.GetDetailById(B_ProjectDetails.enGetByID.ProjectId, MessageId, "TCDataSource")
        ' Case type and row id are set again on the controls here, because this handler runs on a
        ' postback where fillDocumentCheck is not called.
        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistOptional.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistAll.Casetype = iDocumentProcessID
        DocumentChecklistAll.DocAttachRowID = hidDocAttachRowID.Text
        If hidFindDocIsMorO.Text = 1 Then
            DocumentChecklistMandatory.DownloadAttachedFiles()
        ElseIf hidFindDocIsMorO.Text = 2 Then
            DocumentChecklistOptional.DownloadAttachedFiles()
        ElseIf hidFindDocIsMorO.Text = 3 Then
            DocumentChecklistAll.DownloadAttachedFiles()
        End If
    End Sub

    Private Sub fillProposalFlow()
        Try
            ifrmFlow.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        ' The flow frame shows the message's flow history through the shared flow page.
        ifrmFlow.Attributes.Add("src", "../../BPAMS.Common/CommonPages/flowPage.aspx?MessageId=" & MessageId)
    End Sub
    ''' <summary>
    ''' Builds one row per workflow step of the message whose remark is not exactly a single space.
    ''' Each row shows the sender's name, designation and inward date (dd/MM/yyyy) and the remark.
    ''' If the sender cannot be found, only the remark cell of the row is filled.
    ''' </summary>
    Private Sub fillUserRemarks()
        Dim arrFlow As New ArrayList
        Dim cntR As Integer
        Dim objfnCommon As New fnCommon
        Dim objHrmsExpert As New HRMS.Expert
        Dim objDesignation As New CoServer.Designation
        Dim sDesignation As String
        Dim objMsgFlow As New CSWorkFlow.VMsgFlow
        arrFlow = CSWorkFlow.VMsgFlow.GetFlowOfMessage(MessageId)
        If arrFlow.Count > 0 Then
            For cntS As Integer = 0 To arrFlow.Count - 1
                Dim objFlow As New CSWorkFlow.VMsgFlow(arrFlow(cntS).FlowId)
                If Not objFlow Is Nothing Then
                    With objFlow
                        If Not .Remarks = " " Then

                            ' Rows are appended at the end, so cntR is always the newly added last
                            ' row.
                            fpsUserRemarks.Rows.Add(fpsUserRemarks.Rows.Count, 1)
                            cntR = fpsUserRemarks.Rows.Count - 1
                            objHrmsExpert = New HRMS.Expert().GetExpertByID(.MsgFlowSrcId, "DataSource")
                            If Not objHrmsExpert Is Nothing Then
                                sDesignation = ""
                                ' A missing designation leaves the text "()" in the designation
                                ' column.
                                objDesignation = New CoServer.Designation().GetDesignationByID(objHrmsExpert.DesignationID)
                                If Not objDesignation Is Nothing Then
                                    sDesignation = objDesignation.DesignationName
                                End If
                                fpsUserRemarks.Cells(cntR, 0).Value = Replace(objHrmsExpert.Name, "$", " ")
                                fpsUserRemarks.Cells(cntR, 1).Value = ":"
                                fpsUserRemarks.Cells(cntR, 2).Value = "(" & sDesignation & ")"
                                fpsUserRemarks.Cells(cntR, 3).Value = "-"
                                fpsUserRemarks.Cells(cntR, 4).Value = Format(.InwardDate, "dd/MM/yyyy")
                            End If
                            fpsUserRemarks.Cells(cntR, 5).Value = .Remarks

                        End If

                    End With
                End If
            Next
        End If
        ' With no qualifying remarks, the grid is hidden and the label text is shown instead.
        ' Columns 6 to 8 are hidden in either case.
        If fpsUserRemarks.Rows.Count < 1 Then
            lblRemarks.Text = "No User Remarks"
            fpsUserRemarks.Visible = False
        End If
        fpsUserRemarks.Columns(6).Visible = False
        fpsUserRemarks.Columns(7).Visible = False
        fpsUserRemarks.Columns(8).Visible = False

        fnCommon.setExactSpreadHeight(fpsUserRemarks, 0)
        objfnCommon = Nothing
        objHrmsExpert = Nothing
        objDesignation = Nothing
        objMsgFlow = Nothing
    End Sub

    ''' <summary>
    ''' Lists the proposal's status history, ordered by submission count. For each entry, it shows
    ''' the name, the drawing, document and site statuses as text, and their remarks. With no
    ''' history, the grid is hidden and "No Rejection Remarks" is shown.
    ''' </summary>
    Private Sub fillRejectionRemarks(ByVal sProposalID As Integer)
        Dim dt As New System.Data.DataTable

        Dim objProposalHistory As New BP_Proposal_StatusHistory
        dt = objProposalHistory.GetProposalStatusHistory(sProposalID, 0, "", "", "", , , " submissioncount ", False).Tables(0)

        Dim sheet As FpSpread
        sheet = FpRejectionRemarks

        Dim i As Integer, iRowCount As Integer
        If dt.Rows.Count > 0 Then
            For i = 0 To dt.Rows.Count - 1
                FpRejectionRemarks.Rows.Add(FpRejectionRemarks.Rows.Count, 1)
                iRowCount = FpRejectionRemarks.Rows.Count - 1

                ' The data row is read at iRowCount, the grid's last row index. This equals i only
                ' while the grid starts with no rows, which holds on the single first-load call.
                sheet.Cells(iRowCount, 0).Value = dt.Rows(iRowCount)("Name").ToString.Replace("$", " ")
                sheet.Cells(iRowCount, 1).Value = Drawingstatusvalue(dt.Rows(iRowCount)("DwgSubStatus"))
                sheet.Cells(iRowCount, 2).Value = dt.Rows(iRowCount)("DwgRemarks")
                sheet.Cells(iRowCount, 3).Value = DocStatus(dt.Rows(iRowCount)("DocSubStatus"))
                sheet.Cells(iRowCount, 4).Value = dt.Rows(iRowCount)("DocRemarks")
                sheet.Cells(iRowCount, 5).Value = SiteStatus(dt.Rows(iRowCount)("SiteSubStatus"))
                sheet.Cells(iRowCount, 6).Value = dt.Rows(iRowCount)("SiteVisitRemarks")
                sheet.Cells(iRowCount, 7).Value = dt.Rows(iRowCount)("OtherRemarks")
            Next

            Me.lblRRemarks.Visible = False


        Else
            lblRRemarks.Text = "No Rejection Remarks"
            FpRejectionRemarks.Visible = False
        End If

        sheet = Nothing
        fnCommon.setExactSpreadHeight(FpRejectionRemarks, 0)
        objProposalHistory = Nothing

    End Sub

    ''' <summary>
    ''' The status code arrives as text and is compared numerically with each Case. For example, "6"
    ''' gives "Drawing Rejected" and "12" gives "Failed In Rules". Codes that are listed with "-",
    ''' and any code not listed, produce "-".
    ''' </summary>
    Public Function Drawingstatusvalue(ByVal sDrawingStatus As String) As String
        Select Case sDrawingStatus
            Case 0
                sDrawingStatus = "Drawing Not Attached"
            Case 1
                sDrawingStatus = "-"
            Case 2
                sDrawingStatus = "-"
            Case 3
                sDrawingStatus = "Drawing Not Informat"
            Case 4
                sDrawingStatus = "-"
            Case 5
                sDrawingStatus = "-"
            Case 6
                sDrawingStatus = "Drawing Rejected"
            Case 7
                sDrawingStatus = "-"
            Case 8
                sDrawingStatus = "-"
            Case 9
                sDrawingStatus = "Conversion CanNot Done"
            Case 10
                sDrawingStatus = "Scrutiny CanNot Done"
            Case 11
                sDrawingStatus = "-"
            Case 12
                sDrawingStatus = "Failed In Rules"
            Case 13
                sDrawingStatus = "-"
            Case Else
                sDrawingStatus = "-"

        End Select
        Return sDrawingStatus
    End Function

    ''' <summary>
    ''' Document sub-status as text: "0" gives "Document Not Recieve" and "2" gives "Document Not
    ''' Valid". Every other code gives "-".
    ''' </summary>
    Private Function DocStatus(ByVal sDocStatus As String) As String

        Select Case sDocStatus
            Case 0
                sDocStatus = "Document Not Recieve"
            Case 1
                sDocStatus = "-"
            Case 2
                sDocStatus = "Document Not Valid"
            Case 3
                sDocStatus = "-"
            Case Else
                sDocStatus = "-"
        End Select

        Return sDocStatus

    End Function

    'Sitevisit Status
    Private Function SiteStatus(ByVal sSiteStatus As String) As String
        ' Only site sub-status "1" produces text, "Sitevisit Rejected"; every other code gives
        ' "-".
        Select Case sSiteStatus
            Case 0
                sSiteStatus = "-"
            Case 1
                sSiteStatus = "Sitevisit Rejected"
            Case 2
                sSiteStatus = "-"
            Case Else
                sSiteStatus = "-"
        End Select
        Return sSiteStatus
    End Function

    ''' <summary>
    ''' Fills the challan grid. Each row's Tag holds the ChallanID, used in the print link. Payment
    ''' status shows paid or Unpaid, and paid rows also get a receipt link and the reconciliation
    ''' receipt number. The authority's total amount goes in column 4.
    ''' </summary>
    Private Sub fillPaymentDetails()
        Dim objChallan As New RALNETEC.BPAMS.B_ProposalChallans
        ' This local variable shares its name with the fnCommon class used elsewhere in the page,
        ' so inside this method the name refers to the local instance.
        Dim fnCommon As New fnCommon
        Dim objChallanReceipt As RALNETEC.BPAMS.B_ProposalChallanReceipt
        Dim objDs As New DataSet
        Dim sChallanType As String
        Dim iChallanTypeCode As Integer

        ' The session designation is compared with the architect id setting. An architect gets the
        ' lookup without the extra argument; every other designation gets the lookup with the
        ' third argument set to 3.
        If Config_Session.SessionValue(Config_Session.enConfigKeys.iDesignationID) = Config_Session.GetConfigValue("ArchitectID") Then
            objDs = objChallan.GetChallanRecordByProposalId(hidProposalID.Text)
        Else
            objDs = objChallan.GetChallanRecordByProposalId(hidProposalID.Text, , 3)
        End If

        Dim sheet As FpSpread
        sheet = fpChallanInformation

        If Not objDs Is Nothing Then

            If objDs.Tables(0).Rows.Count > 0 Then
                Dim iPaymentStatus As String

                sheet.Rows.Count = objDs.Tables(0).Rows.Count
                For i As Integer = 0 To objDs.Tables(0).Rows.Count - 1
                    sheet.Rows(i).Tag = objDs.Tables(0).Rows(i)("ChallanID")


                    sChallanType = objDs.Tables(0).Rows(i)("ChallanType")
                    iPaymentStatus = Trim(objDs.Tables(0).Rows(i)("PaymentStatus"))
                    sheet.Cells(i, 0).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowDetails(" & sheet.Rows(i).Tag & "," & hidProposalID.Text & ")", Config_Session.ImagePath() & "..\images\icons\print.gif", """_self""")
                    ' A blank challan number, after trimming, is shown as "-".
                    sheet.Cells(i, 1).Text = IIf(objDs.Tables(0).Rows(i)("ChallanNo").trim.length = 0, "-", objDs.Tables(0).Rows(i)("ChallanNo"))
                    ' The trimmed payment status text is compared numerically with 0. For example,
                    ' "1" shows paid and looks up the receipt; "0" shows Unpaid and leaves the
                    ' receipt cells empty.
                    If iPaymentStatus <> 0 Then
                        sheet.Cells(i, 3).Text = "paid"
                        sheet.Cells(i, 5).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowReceiptDetails(" & sheet.Rows(i).Tag & "," & hidProposalID.Text & ")", Config_Session.ImagePath() & "..\images\icons\print.gif", """_self""")
                        objChallanReceipt = New RALNETEC.BPAMS.B_ProposalChallanReceipt
                        Dim ds As New DataSet
                        ds = objChallanReceipt.getReconcilationChallanByID(sheet.Rows(i).Tag)
                        ' Only the first reconciliation row's receipt number is shown. With no
                        ' reconciliation rows, the receipt cell stays empty, but the receipt link
                        ' is still added.
                        If ds.Tables(0).Rows.Count > 0 Then
                            sheet.Cells(i, 2).Text = ds.Tables(0).Rows(0)("ReceiptNo")
                        End If
                    Else
                        sheet.Cells(i, 3).Text = "Unpaid"
                    End If
                    sheet.Cells(i, 4).Text = objDs.Tables(0).Rows(i)("TotalAmountByAuthority")
                Next

            End If
        End If
        sheet = Nothing
        objChallan = Nothing
    End Sub
    ''' <summary>
    ''' Streams one approved drawing to the browser. The row is chosen by the index in hidFileNo,
    ''' taken from the same drawing query that fillAttachmentDetails used. With no drawings, the
    ''' path is empty; Split then returns a single element, and the "does not exist" message is
    ''' shown.
    ''' </summary>
    Private Sub DownloadDwgAttach()
        Dim dt As New DataTable
        Dim msg As New VMsgDocument
        Dim strproposalfolder As String = BPAMSCommon.getFilePath(CInt(hidProposalID.Text))
        dt = VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
        Dim iFileNo As Integer
        Dim stkEncrypted As String
        Dim stkDewarpath As String
        If dt.Rows.Count > 0 Then
            iFileNo = hidFileNo.Text
            stkEncrypted = dt.Rows(iFileNo)("Attachment")
        End If
        Dim stkPhysicalpath As String = Config_Session.UploadedFilePhysicalPath
        ' The stored path must contain the "\Doc\DocDepo\" segment; the file name is the part
        ' after it. A path without the segment yields one element and goes to the error branch.
        Dim sarr As String() = Split(stkEncrypted, "\Doc\DocDepo\")
        Dim filename As String
        Dim stkDewarpath1 As String
        If sarr.Length > 1 Then
            filename = sarr(1)
            stkDewarpath = strproposalfolder & "\" & filename
            stkDewarpath1 = stkPhysicalpath & strproposalfolder & "\Drawings\" & filename
            Dim diDwgPath As String = stkPhysicalpath & stkDewarpath
            Dim filepath As String = diDwgPath
            ' Candidate locations are tried in order under the upload root. For example, with root
            ' "D:\Up\", proposal folder "P1" and stored path "X\Doc\DocDepo\a.dwg", it tries
            ' "D:\Up\P1\<attached file name>", then "D:\Up\P1\a.dwg", then
            ' "D:\Up\P1\Drawings\a.dwg", and finally "D:\Up\X\Doc\DocDepo\a.dwg" without checking
            ' it.
            If System.IO.File.Exists(stkPhysicalpath & strproposalfolder & "\" & dt.Rows(iFileNo)("AttachedFileName")) Then
                filepath = stkPhysicalpath & strproposalfolder & "\" & dt.Rows(iFileNo)("AttachedFileName")
            ElseIf System.IO.File.Exists(diDwgPath) Then
                filepath = diDwgPath
            ElseIf System.IO.File.Exists(stkDewarpath1) Then
                filepath = stkPhysicalpath & strproposalfolder & "\Drawings\" & filename
            Else
                filepath = stkPhysicalpath & dt.Rows(iFileNo)("Attachment")
            End If
            Dim drawInfo As New System.IO.FileInfo(filepath)
            Dim strfilename = dt.Rows(iFileNo)("AttachedFileName")
            ' The file is sent only when it exists and its resolved full path lies under the
            ' upload root. Response.End stops the page, so no page HTML follows the file bytes.
            If drawInfo.Exists AndAlso IsInsideFolder(stkPhysicalpath, drawInfo.FullName) Then
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" + strfilename)
                Response.AddHeader("Content-Length", drawInfo.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(drawInfo.FullName)
                Response.End()
            Else
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If
        msg = Nothing
    End Sub
    ''' <summary>
    ''' Both paths are resolved to full form, and a trailing separator is added to the root, so
    ''' "D:\Up" does not accept "D:\Upload\x". A blank root resolves to the process's current
    ''' directory. The comparison ignores case.
    ''' </summary>
    Private Function IsInsideFolder(ByVal sBase As String, ByVal sFullPath As String) As Boolean
        Dim sRoot As String = Path.GetFullPath(If(String.IsNullOrEmpty(sBase), ".", sBase))
        If Not sRoot.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            sRoot &= Path.DirectorySeparatorChar
        End If
        Return Path.GetFullPath(sFullPath).StartsWith(sRoot, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Postback from the drawing list; it downloads the drawing selected by hidFileNo.
    ''' </summary>
    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attached.Click
        DownloadDwgAttach()
    End Sub
    ''' <summary>
    ''' Marks the proposal's hard copies as received. DocSubStatus is set to 1, and the receive date
    ''' is the date from hidDate plus the current short time. The drawing and site statuses are
    ''' written back unchanged. The UI then switches to the received view, with Save shown and the
    ''' confirm controls hidden. An exception ends the handler without setting a message.
    ''' </summary>
    Protected Sub btnConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfirm.Click

        Try
            Dim objDocument As BP_Proposal_Status
            Dim s As String = Now.ToShortTimeString().ToString()
            objDocument = New BP_Proposal_Status
            objDocument.GetByProcessID(hidProposalID.Text, "TCDataSource")
            objDocument.ProposalID = hidProposalID.Text
            objDocument.DocSubStatus = 1
            objDocument.DocReceiveDate = fnCommon.convertdate(hidDate.Value) & " " & s
            objDocument.DwgSubStatus = objDocument.DwgSubStatus
            objDocument.SiteSubStatus = objDocument.SiteSubStatus
            objDocument.Update()
            btnConfirm.Visible = False
            txtProposalRecDate.Text = fnCommon.convertdate(objDocument.DocReceiveDate)
            hidDate.Value = fnCommon.convertdate(objDocument.DocReceiveDate)
            rblFileReceived.Visible = False
            lblDate.Text = fnCommon.convertdate(objDocument.DocReceiveDate)
            lblDate.Visible = True
            btnSave1.Visible = True
            btnConfirmFile.Visible = False
            lblerror.Text = "Documents Received!"
            ' DocumentDetails runs during this postback, when iDesignationID is 0. Its
            ' attach-designation check therefore does not match here.
            DocumentDetails()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads the proposal's status and sets the controls for received or not-received documents.
    ''' DocSubStatus 0 sets hidFileNotReceived to 1 and shows the receive choice. Any other value
    ''' shows the stored receive date instead. Designations in the attach list always end with
    ''' hidFileNotReceived set to 0.
    ''' </summary>
    Private Sub DocumentDetails()

        Dim objProject As New B_ProjectDetails
        Dim strFolderDate As Date
        Dim objDocumentDetails As BP_Proposal_Status
        strFolderDate = Today.Date
        objProject.GetDetailById(B_ProjectDetails.enGetByID.ProjectId, MessageId, "TCDataSource")
        ' Rewrites the proposal id in canonical integer form; for example, "0042" becomes "42".
        ' The CInt call throws if the text is not numeric.
        hidProposalID.Text = CInt(hidProposalID.Text)
        ' The proposal date and today's date are stored in hidden fields in the shared converted
        ' format, for use by client script.
        hidProposalDate.Value = fnCommon.convertdate(objProject.ProposalDate)
        hidTodaydate.Value = fnCommon.convertdate(Today.Date)

        objDocumentDetails = New BP_Proposal_Status
        objDocumentDetails.GetByProcessID(hidProposalID.Text, "TCDataSource")
        hidFileNotReceived.Value = 0

        If objDocumentDetails.DocSubStatus = 0 Then
            hidFileNotReceived.Value = 1
            lblDate.Visible = False
            rblFileReceived.Visible = True
        Else
            btnConfirmFile.Visible = False
            txtProposalRecDate.Text = fnCommon.convertdate(objDocumentDetails.DocReceiveDate)
            hidDate.Value = fnCommon.convertdate(objDocumentDetails.DocReceiveDate)
            rblFileReceived.Visible = False
            lblDate.Text = fnCommon.convertdate(objDocumentDetails.DocReceiveDate)
            lblDate.Visible = True
        End If
        If isIdinString(iDesignationID, "DocumentAttachDesignationId") = True Then
            hidFileNotReceived.Value = 0
        End If
    End Sub
    ''' <summary>
    ''' Saving the checklists is refused while DocSubStatus is still 0, meaning the hard copies have
    ''' not been confirmed. Any other status saves the checklists and reports success.
    ''' </summary>
    Private Sub Save_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Save.Click
        Try
            Dim objBPStatus As New BP_Proposal_Status
            objBPStatus.GetByProcessID(hidProposalID.Text, "TCDataSource")
            If objBPStatus.DocSubStatus = 0 Then
                lblerror.Text = "Please Received Hard copies."
            Else
                savedocumentlist(hidCaseType.Value, hidProposalID.Text)
                lblerror.Text = "Documents Updated!"
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Only the mandatory and optional checklists are saved; the all-documents list is not. Both
    ''' use iDocumentProcessID as their case type, and PassAllparameter is set before each save.
    ''' </summary>
    Private Sub savedocumentlist(ByVal iCaseType As Long, ByVal PropId As Integer)
        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.PassAllparameter = True
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistOptional.PassAllparameter = True
        DocumentChecklistMandatory.saveDocumentList()
        DocumentChecklistOptional.saveDocumentList()
    End Sub
    ''' <summary>
    ''' Records newly uploaded drawings against the proposal's message document. The document is
    ''' loaded by the proposal's document id and its source is set to the current user. The
    ''' message's current designation is set to the session designation. New attachments are then
    ''' added, and finally the proposal's folder path is created.
    ''' </summary>
    Protected Sub btnSaveDwg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveDwg.Click
        Try
            Dim objHistory As New RALNETEC.BPAMS.B_ProjectDetails
            Dim objMsgDoc As New CSMsgFLow.VMsgDocument
            Dim oMsgAttachList As New ArrayList
            Dim objAttachment As New CSMsgFLow.Attachment
            objHistory.GetDetailById(B_ProjectDetails.enGetByID.DocumentId, hidProposalID.Text)
            objMsgDoc = objMsgDoc.GetDocumentById(objHistory.DocId)
            objMsgDoc.MsgSrcClsId = VFlow.ClassCodes.MsgDocument
            objMsgDoc.MsgSrcId = Config_Session.SessionValue(Config_Session.enConfigKeys.iUserId)
            objMsgDoc.MessageManagementChanged = True
            objMsgDoc.Update()
            Dim objmsgs As New CSMsgFLow.Message
            objmsgs.CurrentDesignationID = Config_Session.SessionValue(Config_Session.enConfigKeys.iDesignationID)
            objmsgs.UpdateCurrentDesignationID(objHistory.DocId)
            objmsgs = Nothing
            objMsgDoc.MsgSrcClsId = VFlow.ClassCodes.MsgDocument
            SaveAttachment(objAttachment, objMsgDoc, oMsgAttachList)
            BPAMSCommon.CreateFolderPath(objHistory.DocId, objHistory.FolderPath)
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    Private Sub SaveAttachment(ByVal objAttachment As CSMsgFLow.Attachment, ByVal objMsgDocument As VMsgDocument, ByVal ArrMsgAttachList As ArrayList)
        Dim iStartOrder As Integer
        Dim finfo As FileInfo
        Dim sAttachId() As String
        ' When ival is 1, numbering restarts at 1. Otherwise it continues after the document's
        ' last order; for example, a LastAttachOrder of 3 with two new files gives orders 4 and 5,
        ' and LastAttachOrder becomes 5.
        If ival = 1 Then
            iStartOrder = 0
        Else
            iStartOrder = objMsgDocument.LastAttachOrder
        End If
        ' The hidden fields hold parallel "$$$"-separated lists of names, paths and attachment
        ' ids, one entry per file. The id list must have at least as many entries as the name
        ' list, because it is read by the same index.
        Dim sName() As String = Split(hidAllName.Text, "$$$")
        Dim sPath() As String = Split(hidAllPath.Text, "$$$")
        sAttachId = Split(hidAttachId.Value, "$$$")
        If sName.Length > 0 And sPath.Length > 0 Then
            ' Attachments are built and the document is updated only when the name and path lists
            ' have equal length. Otherwise nothing is saved.
            If sName.Length = sPath.Length Then
                For i As Integer = 0 To sName.Length - 1
                    ' Only entries whose name and path are longer than 2 characters are
                    ' considered. Of those, only entries with attachment id "0" are added as new;
                    ' entries with any other id are left untouched.
                    If sName(i).ToString.Length > 2 And sPath(i).ToString.Length > 2 Then
                        If sAttachId(i).ToString.Trim = "0" Then
                            objAttachment = New CSMsgFLow.Attachment
                            objAttachment.AttachedFileName = sName(i)
                            objAttachment.Attachment = sPath(i)
                            objAttachment.AttachedBy = Config_Session.SessionValue(Config_Session.enConfigKeys.iUserId)
                            objAttachment.AttachedOn = Now()
                            ' The extension comes from the file name alone; for example,
                            ' "plan.dwg" gives ".dwg".
                            finfo = New FileInfo(sName(i))
                            objAttachment.Extension = finfo.Extension
                            objAttachment.AttachOrder = iStartOrder + 1
                            iStartOrder = iStartOrder + 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next
                ' The whole list passed in is assigned to the document, together with the new last
                ' order, and then saved.
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = iStartOrder
                objMsgDocument.Update()
            End If
        End If
    End Sub
End Class
