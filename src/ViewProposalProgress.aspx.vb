Imports System.Data.SqlClient
Imports RALNETEC.BPAMS
Imports RALNETEC.BPAMS.clsEnums
Imports System.IO
Imports System.Drawing
Imports BPAMS.Common.BPAMSCommon
Imports RALNETEC.BPAMS.BP_Proposal_StatusHistory
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports seConfigBPAMS
Imports seConfigBPAMS.Web.Config

''' <summary>
''' Code-behind for a read-only view of one proposal's progress. Page_Load reads the query string
''' and session configuration to decide which tabs, toolbars and buttons to show. It then fills
''' embedded frames, spreadsheets and document checklists. Postback handlers later confirm document
''' receipt, save checklists, add drawing attachments or stream a drawing file back to the browser.
''' </summary>
Public Class ViewProposalProgress
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Both fields live only for one request. iDocumentProcessID is set to 100 near the top of
    ''' every Page_Load, so postback handlers, which run after Load, also see 100. iDesignationID is
    ''' set only on the first load, so it stays 0 during postbacks.
    ''' </summary>
    Dim iDesignationID, iDocumentProcessID As Integer

#Region "Page Property"

    ''' <summary>
    ''' The raw iID query value is converted to Integer implicitly, so a non-numeric value throws
    ''' here rather than returning 0. The same holds for FlowId, Mode, ival, Legal and iStatus
    ''' below.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            MessageId = Request.QueryString("iID")
        End Get
    End Property
    Public ReadOnly Property FlowId() As Integer
        Get
            FlowId = Request.QueryString("FlowId")
        End Get
    End Property
    Public ReadOnly Property Mode() As Integer
        Get
            Mode = Request.QueryString("mode")
        End Get
    End Property
    Public ReadOnly Property ival() As Integer
        Get
            ival = Request.QueryString("ival")
        End Get
    End Property
    ''' <summary>
    ''' Both Nothing and "" map to 0 before conversion, so a missing or empty iBack is safe. A
    ''' non-numeric value such as "x" still fails the implicit Integer conversion.
    ''' </summary>
    Public ReadOnly Property iBack() As Integer
        Get
            If Request.QueryString("iBack") Is Nothing Or Request.QueryString("iBack") = "" Then
                iBack = 0
            Else

                iBack = Request.QueryString("iBack")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same guard as iBack. Page_Load treats 0 together with Mode 1 as the condition that lets an
    ''' architect upload drawings.
    ''' </summary>
    Public ReadOnly Property Scrutiny() As Integer
        Get
            If Request.QueryString("Scrutiny") Is Nothing Or Request.QueryString("Scrutiny") = "" Then
                Scrutiny = 0
            Else

                Scrutiny = Request.QueryString("Scrutiny")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same guard as iBack: a missing or empty DrawingState becomes 0.
    ''' </summary>
    Public ReadOnly Property DrawingState() As Integer
        Get
            If Request.QueryString("DrawingState") Is Nothing Or Request.QueryString("DrawingState") = "" Then
                DrawingState = 0
            Else

                DrawingState = Request.QueryString("DrawingState")
            End If
        End Get
    End Property
    Public ReadOnly Property sErr() As String
        Get
            sErr = Request.QueryString("sError")
        End Get
    End Property
    Public ReadOnly Property ManDoc() As String
        Get
            ManDoc = Request.QueryString("ManDoc")
        End Get
    End Property
    Public ReadOnly Property OptDoc() As String
        Get
            OptDoc = Request.QueryString("OptDoc")
        End Get
    End Property
    Public ReadOnly Property AllDoc() As String
        Get
            AllDoc = Request.QueryString("AllDoc")
        End Get
    End Property
    ''' <summary>
    ''' Only a missing key is mapped to "". An empty value already stays "", and fillDocumentCheck
    ''' treats "" as the cue to use its default column list.
    ''' </summary>
    Public ReadOnly Property sDocVisibleColumn() As String
        Get
            If Request.QueryString("sDocVisibleColumn") Is Nothing Then
                sDocVisibleColumn = ""
            Else
                sDocVisibleColumn = Request.QueryString("sDocVisibleColumn")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Mirrors sDocVisibleColumn. An empty result makes fillDocumentCheck disable column "0" on
    ''' every checklist.
    ''' </summary>
    Public ReadOnly Property sDocDisableColumn() As String
        Get
            If Request.QueryString("sDocDisableColumn") Is Nothing Then
                sDocDisableColumn = ""
            Else
                sDocDisableColumn = Request.QueryString("sDocDisableColumn")
            End If
        End Get
    End Property
    Public ReadOnly Property VisibleToolBar() As String
        Get
            VisibleToolBar = Request.QueryString("VisibleToolBar")
        End Get
    End Property
    ''' <summary>
    ''' Val never throws on bad text, so "abc" gives 0 and "12abc" gives 12. This makes the
    ''' attachment count tolerant of junk input, unlike the implicitly converted properties.
    ''' </summary>
    Public ReadOnly Property iAttachCount() As Integer
        Get
            iAttachCount = Val(Request.QueryString("iAttachCount"))
        End Get
    End Property
    ''' <summary>
    ''' Uses Val like iAttachCount, so a missing value gives 0.
    ''' </summary>
    Public ReadOnly Property iMsgSubTypeID() As Integer
        Get
            iMsgSubTypeID = Val(Request.QueryString("iMsgSubTypeID"))
        End Get
    End Property

    Public ReadOnly Property sModule() As String
        Get
            sModule = Request.QueryString("sModule")
        End Get
    End Property

    Public ReadOnly Property Legal() As Integer
        Get
            Legal = Request.QueryString("Legal")
        End Get
    End Property

    Public ReadOnly Property iStatus() As Integer
        Get
            iStatus = Request.QueryString("iStatus")
        End Get
    End Property
    Public ReadOnly Property sHideShowTab() As String
        Get
            sHideShowTab = Request.QueryString("sHideShowTab")
        End Get
    End Property
#End Region

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Everything from here runs on first load and on every postback, before any click handler.
        ' Only the block guarded by IsPostBack is limited to the first request.
        Try

            IniPage(Page, "")
            fnCommon.SetSpreadHeaders(fpChallanInformation.ActiveSheetView)
            seTbGeneral.AccessRight = Config_Session.AccessRights
            seTbGeneral.ImagePath = Config_Session.ImagePath & "icons"
            hidOrgShortName.Text = Config_Session.SessionValue(Config_Session.enConfigKeys.OrgName)

            ' Legal is read from the query string and copied into a hidden field so client-side
            ' script can read it.
            hidLegal.Value = Legal
            Dim colorCode As String = ""
            colorCode = Config_Session.GetConfigValue("ColorCodeOtherDetails")
            ' An empty ColorCodeOtherDetails setting leaves the remarks tab headers at their
            ' markup colour.
            If Not colorCode = "" Then
                tabHRemarks.BgColor = colorCode
                tabHRRemarks.BgColor = colorCode
                hidColor.Value = colorCode
            End If
            If hidOrgShortName.Text = "GIFT" Then
                imgSelectDate.Src = "../images/icons/calendar.gif"
                imgCancelDate.Src = "../images/icons/calender1.gif"
            End If
            Dim strName As String = Config_Session.GetConfigValue("AddProposalTabName")
            Dim SkinName As String = Config_Session.GetConfigValue("SkinNameCreateProposal")
            Dim SkinImagePath As String = Config_Session.GetConfigValue("SkinImagePathCreateProposal")
            If Not Trim(SkinName) = "" Then
                RadTabStrip1.Skin = SkinName
            End If
            If Not Trim(SkinImagePath) = "" Then
                RadTabStrip1.SkinsPath = SkinImagePath
            End If
            ' Set before the IsPostBack branch so the checklist controls get the same Casetype on
            ' postbacks as on the first load.
            iDocumentProcessID = 100
            ' HideTabsPC holds tab captions separated by '#'. For example, "Remarks#NOC" hides the
            ' two tabs whose text matches exactly.
            If Not Trim(Config_Session.GetConfigValue("HideTabsPC")) = "" Then
                Dim strHideTabsArray As String() = Config_Session.GetConfigValue("HideTabsPC").Split("#"c)
                Dim i As Integer
                For i = 0 To strHideTabsArray.Length - 1
                    RadTabStrip1.FindTabByText(strHideTabsArray(i)).Visible = False
                Next
            End If
            If Not Trim(strName) = "" Then
                RadTabStrip1.Tabs(0).Text = strName
            End If
            ' The error text comes from the query string, so it is HTML-encoded before being
            ' shown.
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
            Dim ObjProject As B_ProjectDetails
            ObjProject = New B_ProjectDetails

            ' Loads the project through the message id. The proposal id it yields drives almost
            ' every later query and frame URL on the page.
            ObjProject.GetDetailById(B_ProjectDetails.enGetByID.ProjectID, MessageId, "TCDataSource")
            With ObjProject
                hidProposalID.Text = .ProposalId

                ' The proposal id is kept in session only while this load runs. The last statement
                ' of the Try block clears it again.
                Config_Session.SessionValue(Config_Session.enConfigKeys.ProposalId) = hidProposalID.Text
            End With

            If sHideShowTab = "No" Then
                Tab1.Visible = False
            End If
            If Not (IsPostBack) Then
                fnCommon.SetSpreadHeaders(fpChallanInformation.ActiveSheetView)
                iDesignationID = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID))
                ' The document-state rules below apply only when the organisation short name is
                ' not "GIFT". For "GIFT" the hidden state is left as rendered.
                If hidOrgShortName.Text <> "GIFT" Then
                    ' State 1 is for the designation configured to receive documents, and 2 for
                    ' the one configured to verify them. Any other designation gets 0 and cannot
                    ' save.
                    If iDesignationID = Val(Config_Session.GetConfigValue("DocumentRecvDesignationId")) Then
                        hidDocumentState.Value = "1"
                    ElseIf iDesignationID = Val(Config_Session.GetConfigValue("DocumentVerifyDesignationId")) Then
                        hidDocumentState.Value = "2"
                    Else
                        hidDocumentState.Value = "0"
                        btnSave.Visible = False
                    End If
                    '29th Jan 2015   Status Screen
                    If UCase(VisibleToolBar) = "STATUS" Then
                        hidDocumentState.Value = "0"
                        btnSave.Visible = False
                    End If
                    ' Any Mode other than 1, like the STATUS toolbar, forces read-only state,
                    ' whatever the designation matched above.
                    If Not Mode = 1 Then
                        hidDocumentState.Value = "0"
                        btnSave.Visible = False
                    End If
                End If

                Dim objBPs As New BP_Proposal_Status
                objBPs.GetByProcessID(CInt(hidProposalID.Text), "TCDataSource")
                ' VisibleToolBar chooses between three layouts. "NO" hides every toolbar. "STATUS"
                ' shows only the general toolbar. Any other value, including missing, loads the
                ' client toolbar frame.
                If UCase(VisibleToolBar) = "NO" Then
                    IfrmToolBarClient.Visible = False
                    tdblack1.Visible = False
                    tdblack.Visible = False
                    seTbGeneral.Visible = False
                ElseIf UCase(VisibleToolBar) = "STATUS" Then
                    IfrmToolBarClient.Visible = False
                    tdblack1.Visible = True
                    tdblack.Visible = True
                    seTbGeneral.Visible = True
                Else
                    seTbGeneral.Visible = False
                    IfrmToolBarClient.Visible = True
                    getClientToolBar()
                End If

                hidCaseType.Value = ObjProject.CaseType
                ' The upload controls start hidden and are re-enabled only in the architect branch
                ' below.
                btnSaveAttachDwg.Visible = False
                tabAutoDcrFile.Visible = False
                ifrmAttachment.Visible = False
                If UCase(VisibleToolBar) <> "STATUS" Then
                    ' An architect with Scrutiny 0 and Mode 1 gets the upload frame. In every
                    ' other case, including the STATUS toolbar, the read-only list of approved
                    ' drawings is shown.
                    If iDesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Then
                        If Scrutiny = 0 And Mode = 1 Then
                            btnSaveAttachDwg.Visible = True
                            ifrmAttachment.Visible = True
                            ShowAttachmentDetails(objBPs.DwgSubStatus)
                        Else
                            tabAutoDcrFile.Visible = True
                            fillAttachmentDetails(objBPs.DwgSubStatus)
                        End If
                    Else
                        tabAutoDcrFile.Visible = True
                        fillAttachmentDetails(objBPs.DwgSubStatus)
                    End If
                Else
                    tabAutoDcrFile.Visible = True
                    fillAttachmentDetails(objBPs.DwgSubStatus)
                End If

                ' For "GIFT" the document tab is hidden, so the receipt details and checklists are
                ' never filled.
                If hidOrgShortName.Text = "GIFT" Then
                    Tab4.Visible = False
                Else
                    DocumentDetails()
                    fillDocumentCheck(hidProposalID.Text, hidCaseType.Value)
                End If
                fillFileInformation()
                fillProposalDetails()

                fillProposalFlow()
                fillUserRemarks()
                fillRejectionRemarks(Val(hidProposalID.Text))
                ShowPlotDetails()
                ShowExtractDetails()
                ShowBuildingDetails()
                ShowNOCDetails()
                fillPaymentDetails()

                ' The folder path is stored in a hidden field only on first load, so it survives
                ' postbacks through view state.
                hidPath.Text = ObjProject.FolderPath
            End If
            ' Clears the proposal id set in session earlier, so it does not leak into other pages
            ' of the same session.
            Config_Session.SessionValue(Config_Session.enConfigKeys.ProposalId) = ""
        Catch ex As Exception
            ' Any failure during load shows its message in the error label instead of an error
            ' page. Steps after the failing one are skipped.
            lblerror.Text = ex.Message
        End Try
    End Sub

    Private Sub getClientToolBar()
        ' An empty URL from getClientPath means no client toolbar is configured. In that case the
        ' frame is shrunk to 1px instead of being given a source.
        Dim sUrl As String = getClientPath("ViewProgress", 26, 0)

        If Not Trim(sUrl) = "" Then
            Try
                ' Remove is wrapped in an empty Try because a missing attribute must not stop the
                ' new source being set. The same guard appears before every frame source below.
                Me.IfrmToolBarClient.Attributes.Remove("src")
            Catch ex As Exception
            End Try
            ' Mode is appended straight after the configured URL, so that URL must already end
            ' with the mode parameter name and "=".
            sUrl = sUrl & Me.Mode & "&iProposalId=" & hidProposalID.Text & "&FlowId=" & Me.FlowId & "&Scrutiny=" & Me.Scrutiny & "&iMsgSubTypeID=" & 1 & "&sModule=" & sModule & "&iMessageId=" & Me.MessageId & "&Legal=" & Legal & "&iStatus=" & iStatus
            IfrmToolBarClient.Attributes.Add("src", sUrl)
        Else
            Me.IfrmToolBarClient.Attributes.Add("height", "1px")
        End If
    End Sub

    Private Sub fillFileInformation()
        Try
            Me.IfBasic.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        ' The file-information frame gets its own query string here, so the configured URL must
        ' not already contain a '?'.
        Dim sUrl As String = getClientPath("ViewProgress", 26, 2) & "?MessageId=" & MessageId & "&iProposalID=" & hidProposalID.Text

        Me.IfBasic.Attributes.Add("src", sUrl)
    End Sub

    Private Sub fillProposalDetails()
        Try
            Me.IframeProposalInformation.Attributes.Remove("src")
        Catch ex As Exception
        End Try

        ' The message id is appended directly, so the configured URL must end with the parameter
        ' name and "=".
        Dim sUrl As String = getClientPath("ViewProgress", 26, 1) & Me.MessageId
        Me.IframeProposalInformation.Attributes.Add("src", sUrl)
        ' Outside Mode 2, opening the page records a view on the workflow. This happens only while
        ' the flow target has not been closed by the system.
        If Mode <> 2 Then
            Dim objVMsgFlow As New CSWorkFlow.VMsgFlow(Me.FlowId)
            Dim objVFlowTarget As New CSWorkFlow.VMsgFlowTarget(Me.FlowId)
            If objVFlowTarget.ResponderActive <> CSWorkFlow.VMsgFlowTarget.ResponderStatus.CloseBySystem Then
                With objVMsgFlow
                    ' A flow already returned back keeps that status. Any other status becomes
                    ' InComplete.
                    If Not .FlowStatus = CSWorkFlow.VFlow.Flow_Status.ReturnBack Then
                        .FlowStatus = CSWorkFlow.VFlow.Flow_Status.InComplete
                    Else
                        .FlowStatus = CSWorkFlow.VFlow.Flow_Status.ReturnBack
                    End If
                    .Update()
                End With
                With objVFlowTarget ' Change the status of the selected Responder
                    .ResponderActive = CSWorkFlow.VMsgFlowTarget.ResponderStatus.ResponderView
                    .Update()
                End With
            End If
        End If
    End Sub

    Private Sub ShowPlotDetails()
        Try
            Me.IframePlot.Attributes.Remove("src")
        Catch ex As Exception
        End Try

        ' Every detail frame is opened with iVal=3, which the child pages receive alongside the
        ' proposal id.
        Me.IframePlot.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotDetails.aspx?iProposalId=" & hidProposalID.Text + "&iVal=3")
    End Sub
    Private Sub ShowExtractDetails()
        Try
            Me.IframeExtract.Attributes.Remove("src")
        Catch ex As Exception
        End Try

        Me.IframeExtract.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotExtract.aspx?iProposalId=" & hidProposalID.Text & "&iVal=3")
    End Sub
    Private Sub ShowBuildingDetails()

        Try
            Me.IframeBuilding.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        ' When no client-specific building page is configured, a relative default is used. Either
        ' URL must end ready to take the proposal id.
        Dim sUrl As String = getClientPath("AddProposal.aspx", 5, 2)

        If Trim(sUrl) = "" Then
            sUrl = "../BuildingDetailsSubmit.aspx?iProposalId="
        Else
            sUrl = sUrl
        End If
        Me.IframeBuilding.Attributes.Add("src", sUrl + hidProposalID.Text + "&iVal=3")
    End Sub
    Private Sub ShowNOCDetails()
        Try
            Me.IframeNoc.Attributes.Remove("src")
        Catch ex As Exception
        End Try

        Me.IframeNoc.Attributes.Add("src", "../../../BpamsClient/NOC/NocDetails.aspx?iProposalId=" & hidProposalID.Text + "&iVal=3")
    End Sub

    ''' <summary>
    ''' iDWGStatus is accepted but not used. The frame receives the message id and the attachment
    ''' count from the query string.
    ''' </summary>
    Private Sub ShowAttachmentDetails(ByVal iDWGStatus As Integer)
        Try
            Me.ifrmAttachment.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        Me.ifrmAttachment.Attributes.Add("src", "../AttachFile.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=0")

    End Sub
    ''' <summary>
    ''' Lists approved .DWG attachments, sorted by AttachedOn, one spreadsheet row per file. The row
    ''' order must match DownloadDwgAttach, which runs the same query and picks a row by index.
    ''' </summary>
    Private Sub fillAttachmentDetails(ByVal iDWGStatus As Integer)
        Dim objMsgDocument As New CSMsgFLow.VMsgDocument(), dt As New DataTable()
        Dim iSysUserID As Integer, lngAttachID As Long, objExpert As New HRMS.Expert, bgcolor As Color, fncom As New fnCommon()
        Try
            ' Passes the same arguments as DownloadDwgAttach, so a row index taken from this list
            ' points at the same record there.
            dt = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
            If dt.Rows.Count > 0 Then
                hidAttachedCnt.Text = dt.Rows.Count
                With Me.fpAttachment.ActiveSheetView
                    .Rows.Count = dt.Rows.Count
                    .RowHeader.Columns(0).Resizable = False
                    For i As Integer = 0 To .Rows.Count - 1
                        ' The link passes the zero-based row index rather than a database id.
                        ' Clicking the first row calls Download(0), which the client script is
                        ' expected to put into hidFileNo.
                        lngAttachID = i
                        .Cells(i, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\..\images\icons\txt.gif")
                        .Cells(i, 1).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Download(" & lngAttachID & ")", "", "_self")
                        .Cells(i, 1).Value = dt.Rows(i)("AttachedFileName")
                        .Cells(i, 2).Value = "Added By"
                        .Cells(i, 3).Value = " :"
                        iSysUserID = dt.Rows(i)("AttachedBy")
                        ' Each row triggers its own expert lookup. Names are stored with '$' as a
                        ' separator, which is replaced with a space for display.
                        objExpert = objExpert.GetExpertByID(iSysUserID, "DataSource")
                        .Cells(i, 4).Value = Replace(objExpert.Name, "$", " ")
                        .Cells(i, 5).Value = "Date"
                        .Cells(i, 6).Value = " :"
                        .Cells(i, 7).Value = fncom.convertdate(dt.Rows(i)("AttachedOn")) & " " & FormatDateTime(CDate(dt.Rows(i)("AttachedOn")), DateFormat.LongTime)
                        .Cells(i, 8).Value = dt.Rows(i)("Attachment")
                        .Columns(8).Visible = False
                        If Not dt.Rows(i)("FolderName").ToString.Trim = "" Then
                            ' Backslashes are doubled and single quotes escaped so the folder name
                            ' survives inside a JavaScript string literal. For example, a\b'c
                            ' becomes a\\b\'c.
                            .Cells(i, 9).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Reports('" & dt.Rows(i)("FolderName").ToString.Replace("\", "\\").Replace("'", "\'") & "')", "", "_self")
                            .Cells(i, 9).Value = "Reports"
                        End If

                    Next i
                    ' For drawing statuses 5, 7, 8, 11 or 14, the first row, which is the earliest
                    ' attached drawing, is greyed and given a check icon.
                    If iDWGStatus = 5 Or iDWGStatus = 7 Or iDWGStatus = 8 Or iDWGStatus = 11 Or iDWGStatus = 14 Then
                        .Rows(0).BackColor = Color.LightGray
                        .Cells(0, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\..\images\icons\check.gif")
                    End If

                End With
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
        ' The height is fitted even when no rows were found or an error occurred, because this
        ' call sits outside the Try block.
        fnCommon.setExactSpreadHeight(fpAttachment, 0)
        objMsgDocument = Nothing
    End Sub

    ''' <summary>
    ''' Configures all three checklist controls identically: mandatory, optional and all. The
    ''' iCaseType argument is not read; Casetype comes from iDocumentProcessID instead.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String)
        DocumentChecklistMandatory.ProposalId = Val(iProposalId)
        DocumentChecklistOptional.ProposalId = Val(iProposalId)
        DocumentChecklistAll.ProposalId = Val(iProposalId)
        ' A caller-supplied column list is ignored for architects. They always get the default
        ' columns.
        If sDocVisibleColumn = "" Or iDesignationID = CDbl(Config_Session.GetConfigValue("ArchitectID")) Then
            DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,9,11"
            DocumentChecklistOptional.VisibleColumn = "0,1,2,3,9,11"
            DocumentChecklistAll.VisibleColumn = "0,1,2,3,9,11"
            DocumentChecklistMandatory.DisableColumn = "9"
            DocumentChecklistOptional.DisableColumn = "9"
            DocumentChecklistAll.DisableColumn = "9"
        Else
            DocumentChecklistMandatory.VisibleColumn = sDocVisibleColumn
            DocumentChecklistOptional.VisibleColumn = sDocVisibleColumn
            DocumentChecklistAll.VisibleColumn = sDocVisibleColumn
        End If
        ' With no disable list in the query string, every checklist disables column "0".
        If sDocDisableColumn = "" Then
            DocumentChecklistMandatory.DisableColumn = "0"
            DocumentChecklistOptional.DisableColumn = "0"
            DocumentChecklistAll.DisableColumn = "0"
        Else
            DocumentChecklistMandatory.DisableColumn = sDocDisableColumn
            DocumentChecklistOptional.DisableColumn = sDocDisableColumn
            DocumentChecklistAll.DisableColumn = sDocDisableColumn
        End If

        Dim sDocFont_Size As String = Config_Session.GetConfigValue("DocumentFont_Size").Trim
        ' The font size setting applies only to the mandatory and optional lists.
        If sDocFont_Size <> "" Then
            DocumentChecklistMandatory.DocNameFont_Size = sDocFont_Size
            DocumentChecklistOptional.DocNameFont_Size = sDocFont_Size
        End If
        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistAll.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.cssClassGrid = "smallfont"
        DocumentChecklistOptional.cssClassGrid = "smallfont"
        DocumentChecklistAll.cssClassGrid = "smallfont"
    End Sub

    ''' <summary>
    ''' Re-applies Casetype and the clicked row id on this postback, then downloads from the
    ''' checklist picked by hidFindDocIsMorO. Value 1 selects mandatory, 2 optional and 3 all; any
    ''' other value downloads nothing.
    ''' </summary>
    Private Sub DocAttachedxyz_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DocAttachedxyz.Click
        Dim objDocumentlist As New DocumentChecklist
        objDocumentlist.ProposalId = Val(hidProposalID.Text)
        objDocumentlist.DocAttachRowID = hidDocAttachRowID.Text
        Dim objbpd As New RALNETEC.BPAMS.B_ProjectDetails()
        objbpd.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectID, MessageId, "TCDataSource")
        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistOptional.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistAll.Casetype = iDocumentProcessID
        DocumentChecklistAll.DocAttachRowID = hidDocAttachRowID.Text
        If (hidFindDocIsMorO.Text) = 1 Then
            DocumentChecklistMandatory.DownloadAttachedFiles()
        ElseIf (hidFindDocIsMorO.Text) = 2 Then
            DocumentChecklistOptional.DownloadAttachedFiles()
        ElseIf (hidFindDocIsMorO.Text) = 3 Then
            DocumentChecklistAll.DownloadAttachedFiles()
        End If
    End Sub

    ''' <summary>
    ''' The flow page gets only the message id, not the proposal id.
    ''' </summary>
    Private Sub fillProposalFlow()
        Try
            Me.ifrmFlow.Attributes.Remove("src")
        Catch ex As Exception
        End Try

        Me.ifrmFlow.Attributes.Add("src", "../../BPAMS.Common/CommonPages/flowPage.aspx?MessageId=" & MessageId)
    End Sub

    ''' <summary>
    ''' Builds one remarks row per workflow step of the message, in the order GetFlowOfMessage
    ''' returns them.
    ''' </summary>
    Private Sub fillUserRemarks()

        Dim fncom As New fnCommon(), lstFlow As New ArrayList, CountUserR As Integer, strDesignationShort As String
        Dim objExpert As New HRMS.Expert, objDesignation As New CoServer.Designation, objVMsgFlow As New CSWorkFlow.VMsgFlow
        lstFlow = CSWorkFlow.VMsgFlow.GetFlowOfMessage(MessageId)
        If lstFlow.Count > 0 Then
            For i As Integer = 0 To lstFlow.Count - 1
                ' Response user remarks
                With New CSWorkFlow.VMsgFlow(lstFlow(i).FlowId)
                    ' Only a remark that is exactly one space counts as empty. An empty string
                    ' still produces a row.
                    If .Remarks <> " " Then
                        fpsUserRemarks.Rows.Add(fpsUserRemarks.Rows.Count, 1)
                        CountUserR = fpsUserRemarks.Rows.Count - 1
                        ' If the sender cannot be found as an expert, the row keeps only the
                        ' remark text, leaving the name, designation and date cells blank.
                        objExpert = New HRMS.Expert().GetExpertByID(.MsgFlowSrcId, "DataSource")
                        If Not objExpert Is Nothing Then
                            strDesignationShort = ""
                            objDesignation = New CoServer.Designation().GetDesignationByID(objExpert.DesignationID)
                            If Not objDesignation Is Nothing Then
                                strDesignationShort = objDesignation.DesignationName
                            End If
                            fpsUserRemarks.Cells(CountUserR, 0).Value = Replace(objExpert.Name, "$", " ")
                            fpsUserRemarks.Cells(CountUserR, 1).Value = ":"
                            fpsUserRemarks.Cells(CountUserR, 2).Value = "(" & strDesignationShort & ")"
                            fpsUserRemarks.Cells(CountUserR, 3).Value = "-"
                            fpsUserRemarks.Cells(CountUserR, 4).Value = Format(.InwardDate, "dd/MM/yyyy")
                        End If
                        fpsUserRemarks.Cells(CountUserR, 5).Value = .Remarks
                    End If
                End With
            Next i
        End If
        ' The spreadsheet is hidden and a label shown only when no step produced a row.
        If fpsUserRemarks.Rows.Count < 1 Then
            lblRemarks.Text = "No User Remarks"
            fpsUserRemarks.Visible = False
        End If

        ' Columns 6 to 8 are hidden on every call, whether or not rows were added.
        fpsUserRemarks.Columns(6).Visible = False
        fpsUserRemarks.Columns(7).Visible = False
        fpsUserRemarks.Columns(8).Visible = False

        fnCommon.setExactSpreadHeight(fpsUserRemarks, 0)
        fncom = Nothing
        objExpert = Nothing
        objDesignation = Nothing
        objVMsgFlow = Nothing
    End Sub
    ''' <summary>
    ''' Lists the proposal's status history, one row per history record, ordered by submission
    ''' count. Numeric sub-statuses are translated to text by the three helper functions below.
    ''' </summary>
    Private Sub fillRejectionRemarks(ByVal sProposalID As Integer)
        fnCommon.InitSpreadHeaders(Me.FpRejectionRemarks.ActiveSheetView)
        Dim dt As New DataTable, i As Integer, j As Integer
        Dim oBP_Proposal_StatusHistory As New BP_Proposal_StatusHistory()
        dt = oBP_Proposal_StatusHistory.GetProposalStatusHistory(sProposalID, 0, "", "", "", enEventType.ALL, enProcessType.ALL, " submissioncount ", False).Tables(0)
        With FpRejectionRemarks
            If dt.Rows.Count > 0 Then
                For i = 0 To dt.Rows.Count - 1
                    FpRejectionRemarks.Rows.Add(FpRejectionRemarks.Rows.Count, 1)
                    j = FpRejectionRemarks.Rows.Count - 1
                    .Cells(j, 0).Value = dt.Rows(j)("Name").ToString.Replace("$", " ")
                    .Cells(j, 1).Value = Drawingstatusvalue(dt.Rows(j)("DwgSubStatus"))
                    .Cells(j, 2).Value = dt.Rows(j)("DwgRemarks")
                    .Cells(j, 3).Value = DocStatus(dt.Rows(j)("DocSubStatus"))
                    .Cells(j, 4).Value = dt.Rows(j)("DocRemarks")
                    .Cells(j, 5).Value = SiteStatus(dt.Rows(j)("SiteSubStatus"))
                    .Cells(j, 6).Value = dt.Rows(j)("SiteVisitRemarks")
                    .Cells(j, 7).Value = dt.Rows(j)("OtherRemarks")
                Next i
                lblRRemarks.Visible = False
            Else
                lblRRemarks.Text = "No Rejection Remarks"
                ' With no history, the whole spreadsheet is hidden and only the label explains
                ' why.
                .Visible = False
            End If
        End With
        fnCommon.setExactSpreadHeight(FpRejectionRemarks, 0)
        oBP_Proposal_StatusHistory = Nothing
    End Sub
    ''' <summary>
    ''' The status arrives as text from the data row and is compared against the TechStatus members.
    ''' Only NotAttached, NotInformat, InformationAddedIncomplete, ConversionFailed, ScrutinyFailed
    ''' and Failed produce a message. For example, Failed gives "Failed In Rules", and every other
    ''' value, including unknown ones, gives "-".
    ''' </summary>
    Function Drawingstatusvalue(ByVal sDrawingStatus As String) As String
        Select Case sDrawingStatus
            Case TechStatus.NotAttached
                sDrawingStatus = "Drawing Not Attached"
            Case TechStatus.Attached
                sDrawingStatus = "-"
            Case TechStatus.Veryfied
                sDrawingStatus = "-"
            Case TechStatus.NotInformat
                sDrawingStatus = "Drawing Not Informat"
            Case TechStatus.Approved
                sDrawingStatus = "-"
            Case TechStatus.Rejected
                sDrawingStatus = "-"
            Case TechStatus.InformationAddedIncomplete
                sDrawingStatus = "Drawing Rejected"
            Case TechStatus.InformationAddedComplete
                sDrawingStatus = "-"
            Case TechStatus.DataNotRetrived
                sDrawingStatus = "-"
            Case TechStatus.ConversionFailed
                sDrawingStatus = "Conversion CanNot Done"
            Case TechStatus.ScrutinyFailed
                sDrawingStatus = "Scrutiny CanNot Done"
            Case TechStatus.CheckOutSuccessfully
                sDrawingStatus = "-"
            Case TechStatus.Failed
                sDrawingStatus = "Failed In Rules"
            Case TechStatus.CheckInSuccessfully
                sDrawingStatus = "-"
            Case Else
                sDrawingStatus = "-"
        End Select
        Return sDrawingStatus
    End Function
    ''' <summary>
    ''' Only NotReceived and NotValid produce text. Received, Valid and any unknown value show "-".
    ''' </summary>
    Private Function DocStatus(ByVal sDocStatus As String) As String
        Select Case sDocStatus
            Case DocumentStatus.NotReceived
                sDocStatus = "Document Not Recieve"
            Case DocumentStatus.Received
                sDocStatus = "-"
            Case DocumentStatus.NotValid
                sDocStatus = "Document Not Valid"
            Case DocumentStatus.Valid
                sDocStatus = "-"
            Case Else
                sDocStatus = "-"
        End Select
        Return sDocStatus
    End Function
    ''' <summary>
    ''' Only NotValid produces "Sitevisit Rejected". Every other value shows "-".
    ''' </summary>
    Private Function SiteStatus(ByVal sSiteStatus As String) As String
        Select Case sSiteStatus
            Case SiteVisitStatus.NotDone
                sSiteStatus = "-"
            Case SiteVisitStatus.NotValid
                sSiteStatus = "Sitevisit Rejected"
            Case SiteVisitStatus.Valid
                sSiteStatus = "-"
            Case Else
                sSiteStatus = "-"
        End Select
        Return sSiteStatus
    End Function
    ''' <summary>
    ''' The local iStatus declared here hides the page property of the same name. Inside this method
    ''' it holds the row's PaymentStatus text.
    ''' </summary>
    Private Sub fillPaymentDetails()
        Dim objChallans As New B_ProposalChallans(), fncom As New fnCommon(), dsChallanlist As New DataSet(), i, j, lngAttachID As Integer, lngChallanId As Long, iStatus As String, strChallanType As String
        ' Offline Challan not view
        If Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID) = Config_Session.GetConfigValue("ArchitectID") Then
            dsChallanlist = objChallans.GetChallanRecordByProposalId(hidProposalID.Text, -1, clsEnums.enChallanType.ALL, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.NotAttched, "", System.Windows.Forms.SortOrder.Ascending, clsEnums.enPaymentStatus.ALL, "-1", "", "-1", "-1", False, "")
        Else
            dsChallanlist = objChallans.GetChallanRecordByProposalId(hidProposalID.Text, -1, clsEnums.enChallanType.Online, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.NotAttched, "", System.Windows.Forms.SortOrder.Ascending, clsEnums.enPaymentStatus.ALL, "-1", "", "-1", "-1", False, "")
        End If
        With fpChallanInformation
            If Not dsChallanlist Is Nothing Then
                If dsChallanlist.Tables(0).Rows.Count > 0 Then
                    .Rows.Count = dsChallanlist.Tables(0).Rows.Count
                    For i = 0 To dsChallanlist.Tables(0).Rows.Count - 1
                        ' The ChallanID is kept in the row Tag. Both print links and the receipt
                        ' lookup read it back from there.
                        .Rows(i).Tag = dsChallanlist.Tables(0).Rows(i)("ChallanID")
                        strChallanType = dsChallanlist.Tables(0).Rows(i)("ChallanType")
                        iStatus = Trim(dsChallanlist.Tables(0).Rows(i)("PaymentStatus"))

                        .Cells(i, 0).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowDetails(" & .Rows(i).Tag & "," & hidProposalID.Text & ")", Config_Session.ImagePath & "..\images\icons\print.gif", """_self""")
                        ' A blank challan number is shown as "-".
                        .Cells(i, 1).Text = IIf(dsChallanlist.Tables(0).Rows(i)("ChallanNo").trim.length = 0, "-", dsChallanlist.Tables(0).Rows(i)("ChallanNo"))
                        ' Any payment status other than 0 counts as paid. Only paid rows get a
                        ' receipt link and, if reconciliation returns a row, a receipt number.
                        If Not iStatus = 0 Then
                            .Cells(i, 3).Text = "paid"
                            .Cells(i, 5).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowReceiptDetails(" & .Rows(i).Tag & "," & hidProposalID.Text & ")", Config_Session.ImagePath & "..\images\icons\print.gif", """_self""")
                            Dim objpaymentDetail As New B_ProposalChallanReceipt()
                            Dim OnlinePayDetail As New DataSet()
                            OnlinePayDetail = objpaymentDetail.getReconcilationChallanByID(.Rows(i).Tag, -1)
                            If OnlinePayDetail.Tables(0).Rows.Count > 0 Then
                                .Cells(i, 2).Text = OnlinePayDetail.Tables(0).Rows(0).Item("ReceiptNo")
                            End If
                        Else
                            .Cells(i, 3).Text = "Unpaid"
                        End If
                        .Cells(i, 4).Text = dsChallanlist.Tables(0).Rows(i)("TotalAmountByAuthority")
                    Next i
                End If
            End If
        End With
        objChallans = Nothing
    End Sub
    ''' <summary>
    ''' Streams one approved drawing to the browser. hidFileNo holds the zero-based row index chosen
    ''' in the list built by fillAttachmentDetails, and the same query is repeated here so that
    ''' index finds the same record.
    ''' </summary>
    Private Sub DownloadDwgAttach()
        Dim objMsgDocument As New CSMsgFLow.VMsgDocument(), dt As New DataTable(), strAttachPath As String, irowTag As Integer
        Dim strProposalPath As String = getFilePath(CInt(hidProposalID.Text)), strDocPath As String, strfilePath As String, strFileName As String, strFileNewPath As String
        dt = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
        If dt.Rows.Count > 0 Then
            irowTag = CInt(hidFileNo.Text)
            strAttachPath = dt.Rows(irowTag)("Attachment")
        End If
        strFileNewPath = Config_Session.UploadedFilePhysicalPath
        Dim strSearchString As String = "\Doc\DocDepo\"
        Dim strFindMe As String()
        ' The stored path is split at \Doc\DocDepo\. For example, X\Doc\DocDepo\plan.dwg gives
        ' plan.dwg. A path without that marker leaves one element and falls through to "File Does
        ' not Exist!".
        strFindMe = Split(strAttachPath, strSearchString)
        If strFindMe.Length > 1 Then
            strFileName = strFindMe(1)
            strDocPath = strProposalPath & "\" & strFileName
            strfilePath = strFileNewPath & strProposalPath & "\Drawings\" & strFileName
            Dim strResponse As String = strFileNewPath & strDocPath
            Dim strfile As String = strResponse
            ' Candidates are tried in order. First the proposal folder with the attached file
            ' name, then the proposal folder with the name after the marker, then its Drawings
            ' subfolder. Last comes the stored path under the upload root, which is used without
            ' checking.
            If File.Exists(strFileNewPath & strProposalPath & "\" & dt.Rows(irowTag)("AttachedFileName")) Then
                strfile = strFileNewPath & strProposalPath & "\" & dt.Rows(irowTag)("AttachedFileName")
            Else
                If File.Exists(strResponse) Then
                    strfile = strResponse
                Else
                    If File.Exists(strfilePath) Then
                        strfile = strFileNewPath & strProposalPath & "\Drawings\" & strFileName
                    Else
                        strfile = strFileNewPath & dt.Rows(irowTag)("Attachment")
                    End If
                End If
            End If

            Dim objFile As New System.IO.FileInfo(strfile)
            Dim strFile1 = dt.Rows(irowTag)("AttachedFileName")

            ' On success the response is cleared and replaced by the file with a download header.
            ' Response.End stops the rest of the page from rendering.
            If objFile.Exists Then
                Response.Clear()
                ' The download name is the stored AttachedFileName, not the name found on disk.
                Response.AddHeader("Content-Disposition", "attachment; filename=" + strFile1)
                Response.AddHeader("Content-Length", objFile.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(objFile.FullName)
                Response.End()
            Else
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If

        objMsgDocument = Nothing
    End Sub

    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Attached.Click
        DownloadDwgAttach()
    End Sub

    Protected Sub btnConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConfirm.Click
        Try
            ' The confirmation stores the hidden field's date combined with the server's current
            ' short time.
            Dim strTime As String = Now.ToShortTimeString.ToString
            ' 13th March 2015 Document Confirm
            Dim objBPs As New BP_Proposal_Status
            objBPs.GetByProcessID(CInt(hidProposalID.Text), "TCDataSource")
            ' Reloads the current status first so that the drawing and site sub-statuses are
            ' written back unchanged. Only the document fields change.
            With objBPs
                .ProposalID = hidProposalID.Text

                .DocSubStatus = DocumentStatus.Received
                .DocReceiveDate = CDate(fnCommon.convertdate(hidDate.Value) + " " + strTime)
                .DwgSubStatus = .DwgSubStatus
                .SiteSubStatus = .SiteSubStatus

                .Update()
                btnConfirm.Visible = False
                txtProposalRecDate.Text = fnCommon.convertdate(.DocReceiveDate)
                hidDate.Value = fnCommon.convertdate(.DocReceiveDate)
                rblFileReceived.Visible = False
                lblDate.Text = fnCommon.convertdate(.DocReceiveDate)
                lblDate.Visible = True
                lblerror.Text = "Documents Received!"
                ' Refreshes the receipt controls from the saved record so they show the stored
                ' date.
                DocumentDetails()
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the document-receipt area. While documents are not received, the date label stays
    ''' hidden. Once received, the confirm button and radio list are hidden and the stored receive
    ''' date is shown.
    ''' </summary>
    Private Sub DocumentDetails()
        Dim objProject As New RALNETEC.BPAMS.B_ProjectDetails, currentDate As New Date
        Dim objBPs As RALNETEC.BPAMS.BP_Proposal_Status
        currentDate = Today.Date

        objProject.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectID, MessageId, "TCDataSource")
        ' Round-trips the hidden text through CInt, so " 42" becomes "42". Non-numeric text throws
        ' here.
        hidProposalID.Text = CInt(hidProposalID.Text)
        hidProposalDate.Value = fnCommon.convertdate(objProject.ProposalDate)

        hidTodaydate.Value = fnCommon.convertdate(Today.Date)
        objBPs = New RALNETEC.BPAMS.BP_Proposal_Status
        objBPs.GetByProcessID(CInt(hidProposalID.Text), "TCDataSource")

        ' The hidden field is set from enum members that client script compares against. It ends
        ' as TechStatus.Attached only while documents are not yet received.
        hidFileNotReceived.Value = SiteVisitStatus.NotDone
        If objBPs.DocSubStatus = DocumentStatus.NotReceived Then
            hidFileNotReceived.Value = TechStatus.Attached
            lblDate.Visible = False
        Else
            btnConfirmFile.Visible = False
            txtProposalRecDate.Text = fnCommon.convertdate(objBPs.DocReceiveDate)
            hidDate.Value = fnCommon.convertdate(objBPs.DocReceiveDate)
            rblFileReceived.Visible = False
            lblDate.Text = fnCommon.convertdate(objBPs.DocReceiveDate)
            lblDate.Visible = True
        End If
    End Sub

    Private Sub Save_Click1(ByVal sender As Object, ByVal e As EventArgs) Handles Save.Click
        Try
            Dim objBPs As New BP_Proposal_Status
            objBPs.GetByProcessID(CInt(hidProposalID.Text), "TCDataSource")
            ' Checklists can be saved only after hard copies have been confirmed as received
            ' through btnConfirm.
            If objBPs.DocSubStatus = DocumentStatus.NotReceived Then
                lblerror.Text = "Please Received Hard copies."
            Else
                savedocumentlist(CLng(hidCaseType.Value), CInt(hidProposalID.Text))
                lblerror.Text = "Documents Updated!"
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Both parameters are unused. Only the mandatory and optional lists are saved, never the
    ''' combined list, and Casetype is re-applied because control state is rebuilt on each postback.
    ''' </summary>
    Private Sub savedocumentlist(ByVal iCaseType As Long, ByVal PropId As Integer)

        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.PassAllparameter = True
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistOptional.PassAllparameter = True
        DocumentChecklistMandatory.saveDocumentList()
        DocumentChecklistOptional.saveDocumentList()
    End Sub

    Protected Sub btnSaveDwg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveDwg.Click
        Try
            ' Saving drawings involves several steps. It updates the source of the document
            ' record, records the current designation on the message, adds the new attachments,
            ' and ensures the folder path exists.
            Dim objBpamsProjecDetail As New RALNETEC.BPAMS.B_ProjectDetails, objMsgDocument As New CSMsgFLow.VMsgDocument(), ArrMsgAttachList As New ArrayList, objAttachFile As New CSMsgFLow.Attachment()

            objBpamsProjecDetail.GetDetailById(B_ProjectDetails.enGetByID.DocumentID, hidProposalID.Text, "TCDataSource") ' get object by document id
            objMsgDocument = objMsgDocument.GetDocumentById(objBpamsProjecDetail.DocId, 0)
            With objMsgDocument
                ' The document's source is reset to the applicant's role before the update.
                .MsgSrcClsId = CSWorkFlow.VMessage.MsgSrcCls.Role
                .MsgSrcId = objBpamsProjecDetail.ApplicantId
                .MessageManagementChanged = True
                .Update()
            End With
            Dim objMessage As New CSMsgFLow.Message
            objMessage.CurrentDesignationID = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID))
            objMessage.UpdateCurrentDesignationID(objBpamsProjecDetail.DocId)
            objMessage = Nothing
            objMsgDocument.MsgSrcClsId = CSWorkFlow.VMessage.MsgSrcCls.Role
            SaveAttachment(objAttachFile, objMsgDocument, ArrMsgAttachList)
            BPAMSCommon.CreateFolderPath(objBpamsProjecDetail.DocId, objBpamsProjecDetail.FolderPath)

        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' The hidden fields carry parallel lists joined by "$$$": file names, stored paths and
    ''' attachment ids. Only entries with id "0" are new and get added.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As CSMsgFLow.Attachment, ByVal objMsgDocument As CSMsgFLow.VMsgDocument, ByVal ArrMsgAttachList As ArrayList)

        Dim i, lastAttachmentOrder As Integer
        ' When ival is 1, attachment ordering restarts at 1. Otherwise it continues after the
        ' document's last order.
        If ival = 1 Then
            lastAttachmentOrder = 0
        Else
            lastAttachmentOrder = objMsgDocument.LastAttachOrder
        End If
        Dim strActualFileName() As String = Split(hidAllName.Text, "$$$")
        Dim strFilePath() As String = Split(hidAllPath.Text, "$$$")
        Dim strAttachId() As String = Split(hidAttachId.Value, "$$$")
        ' Split always returns at least one element, so these length checks pass even for empty
        ' fields. The length > 2 filter below then skips the empty entry.
        If strActualFileName.Length > 0 And strFilePath.Length > 0 Then
            ' Names and paths must pair up one to one. If the counts differ, nothing is saved.
            If strActualFileName.Length = strFilePath.Length Then

                For i = 0 To strActualFileName.Length - 1
                    If strActualFileName(i).ToString.Length > 2 And strFilePath(i).ToString.Length > 2 Then
                        If strAttachId(i).ToString.Trim = "0" Then
                            objAttachment = New CSMsgFLow.Attachment
                            objAttachment.AttachedFileName = strActualFileName(i)
                            objAttachment.Attachment = strFilePath(i)
                            objAttachment.AttachedBy = CLng(Config_Session.SessionValue(Config_Session.enConfigKeys.UserId))
                            objAttachment.AttachedOn = Now()
                            Dim objFile As New System.IO.FileInfo(strActualFileName(i))
                            objAttachment.Extension = objFile.Extension
                            ' Orders are consecutive. For example, with last order 3 and two new
                            ' files, they get orders 4 and 5, and LastAttachOrder becomes 5.
                            objAttachment.AttachOrder = lastAttachmentOrder + 1
                            lastAttachmentOrder += 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next i

                ' The document's attachment list is replaced by just the entries built in this
                ' call before the update is saved.
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = lastAttachmentOrder
                objMsgDocument.Update()
            End If

        End If
    End Sub


End Class
