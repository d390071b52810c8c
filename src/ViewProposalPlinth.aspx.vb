Imports BPAMS.Common.fnCommon
Imports Telerik.WebControls
Imports System.IO
Imports CoUtility
Imports System.Data
Imports RALNETEC.BPAMS
Imports RALNETEC.BPAMS.clsEnums
Imports RALNETEC.BPAMS.BP_Proposal_Reg
Imports RALNETEC.BPAMS.BP_Proposal_Status
Imports RALNETEC.BPAMS.BP_PaymentSanction
Imports RALNETEC.BPAMS.BP_SanctionFloor
Imports RALNETEC.BPAMS.BP_CaseDetails
Imports RALNETEC.BPAMS.B_ProjectDetails
Imports RALNETEC.BPAMS.B_ProjectPart
Imports RALNETEC.BPAMS.B_ProjectStatus
Imports RALNETEC.BPAMS.B_ProposalDoc
Imports RALNETEC.BPAMS.BP_Document_Master
Imports System.Data.SqlDbtype
Imports CSWorkFlow
Imports CSMsgFLow
Imports RALNETEC.BPAMS.B_PrjTechComments
Imports RALNETEC.BPAMS.BP_Document_Master_FourBid
Imports RALNETEC.BPAMS.B_LocationDetail
Imports RALNETEC.BPAMS.B_Parcel
''' <summary>
''' Shows one building-plan proposal, found from the message ID in the query string, as a set of
''' iframes, FarPoint spreads and document checklists, and handles postbacks for DWG download,
''' hard-copy receipt, checklist saving and new attachments. Page_Load puts the proposal ID in
''' hidProposalID on every request, and every fill and click method reads it from there. On first
''' load only, it uses the login designation, the mode and the toolbar flag to decide whether saving
''' is allowed and which attachment view appears. It then fills each section in turn; most sections
''' are other pages loaded by setting an iframe's src. Click handlers depend on hidden fields posted
''' back from the client (hidFileNo, hidFindDocIsMorO, hidAllName, hidAllPath, hidAttachId) and on
''' iDocumentProcessID, which Page_Load sets again on each request.
''' </summary>
Public Class ViewProposalPlinth
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Only assigned on first load, so it is zero during postbacks; only Page_Load reads it.
    ''' </summary>
    Dim iDesignationID As Integer
    ''' <summary>
    ''' Stays zero unless iMsgSubTypeID is 6; every checklist's Casetype is taken from this value.
    ''' </summary>
    Dim iDocumentProcessID As Integer
#Region "Properties of Page_Load"
    ''' <summary>
    ''' Converted from the query string by implicit Integer conversion, so an empty or non-numeric
    ''' "iID" throws InvalidCastException when the property is read.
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
    ''' An absent or empty value reads as 0; any other value goes through Integer conversion and
    ''' throws if it is not numeric.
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
    Public ReadOnly Property Scrutiny() As Integer
        Get
            If Request.QueryString("Scrutiny") Is Nothing Or Request.QueryString("Scrutiny") = "" Then
                Scrutiny = 0
            Else
                Scrutiny = Request.QueryString("Scrutiny")
            End If
        End Get
    End Property
    Public ReadOnly Property DrawingState() As Integer
        Get
            If Request.QueryString("DrawingState") Is Nothing Or Request.QueryString("DrawingState") = "" Then
                DrawingState = 0
            Else
                DrawingState = Request.QueryString("DrawingState")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Error text passed in the query string; Page_Load shows it HTML-encoded.
    ''' </summary>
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
    ''' A missing parameter becomes "", which fillDocumentCheck treats as "use the default column
    ''' list".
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
    ''' Val returns 0 for a missing or non-numeric value and stops at the first non-digit, so
    ''' "12abc" gives 12.
    ''' </summary>
    Public ReadOnly Property iAttachCount() As Integer
        Get
            iAttachCount = Val(Request.QueryString("iAttachCount"))
        End Get
    End Property
    Public ReadOnly Property iMsgSubTypeID() As Integer
        Get
            iMsgSubTypeID = Val(Request.QueryString("iMsgSubTypeID"))
        End Get
    End Property
#End Region
#Region "Page_Load"
    ''' <summary>
    ''' Whole body is in one Try, so the first exception is written to lblerror and every later fill
    ''' step is skipped.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try

            ' Page set-up comes first; the general toolbar takes its access rights and icon folder
            ' from the session configuration.
            seConfigBPAMS.Web.Config.IniPage(Page)
            seTbGeneral.AccessRight = seConfigBPAMS.Config_Session.AccessRights
            seTbGeneral.ImagePath = seConfigBPAMS.Config_Session.ImagePath() & "icons"
            Dim strAddProposalTabName As String = seConfigBPAMS.Config_Session.GetConfigValue("AddProposalTabName")
            ' Runs on postbacks too, so the click handlers see the same document process ID that
            ' the checklists were filled with on first load.
            If Me.iMsgSubTypeID = 6 Then
                Me.iDocumentProcessID = enumCaseType.AutoDCR_Submission
            End If
            ' An optional configuration value renames the first tab; blank or whitespace keeps the
            ' markup text.
            If Not Trim(strAddProposalTabName) = "" Then

                Me.RadTabStrip1.Tabs(0).Text = strAddProposalTabName

            End If
            ' HtmlEncode makes the query-string error text display literally instead of being
            ' parsed as markup.
            If Not sErr = "" Then
                Me.lblerror.Text = Server.HtmlEncode(sErr)
            End If
            ' Each checklist panel appears only when its flag is "yes" in any letter case;
            ' otherwise it keeps the visibility from the markup.
            If Trim(UCase(ManDoc)) = "YES" Then
                Me.pnlManDoc.Visible = True

            End If
            If Trim(UCase(OptDoc)) = "YES" Then
                Me.pnlOptDoc.Visible = True

            End If
            If Trim(UCase(AllDoc)) = "YES" Then
                Me.pnlAllDoc.Visible = True

            End If

            ' Runs on every request because all postback handlers read hidProposalID; the session
            ' key HidPrjId holds the ID only until the reset at the end of this Try.
            Dim objProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails
            objProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.PropId, Me.MessageId)
            With objProjectDetails
                Me.hidProposalID.Text = .ProposalId
                seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.HidPrjId) = Me.hidProposalID.Text
            End With
            If Not IsPostBack Then
                SetSpreadHeaders(Me.fpChallanInformation.ActiveSheetView)
                ' The first matching configured designation wins: received-document designation
                ' gives state "1", verify designation gives "2", any other designation gives "0"
                ' and hides Save.
                Me.iDesignationID = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iLoginDesignationId)

                If Me.iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("DocumentRecvDesignationId")) Then
                    Me.hidDocumentState.Value = "1"
                ElseIf Me.iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("DocumentVerifyDesignationId")) Then
                    Me.hidDocumentState.Value = "2"
                Else
                    Me.hidDocumentState.Value = "0"
                    Me.btnSave.Visible = False
                End If
                ' The STATUS toolbar and any mode other than 1 override the designation result, so
                ' e.g. a verifier opening with mode=2 still gets state "0" and no Save button.
                If UCase(Me.VisibleToolBar) = "STATUS" Then
                    Me.hidDocumentState.Value = "0"
                    Me.btnSave.Visible = False
                End If
                If Not Mode() = 1 Then
                    Me.hidDocumentState.Value = "0"
                    Me.btnSave.Visible = False
                End If
                ' The loaded status record supplies DwgSubStatus, which decides whether the first
                ' DWG row is marked as checked.
                With New BP_Proposal_Status
                    .GetByProcessID(Me.hidProposalID.Text)
                    ' "NO" hides every toolbar, "STATUS" shows only the general toolbar, and any
                    ' other value, including a missing one, shows the client toolbar iframe.
                    If UCase(Me.VisibleToolBar) = "NO" Then
                        Me.IfrmToolBarClient.Visible = False
                        Me.tdblack1.Visible = False
                        Me.tdblack.Visible = False
                        Me.seTbGeneral.Visible = False
                    ElseIf UCase(Me.VisibleToolBar) = "STATUS" Then
                        Me.IfrmToolBarClient.Visible = False
                        Me.tdblack1.Visible = True
                        Me.tdblack.Visible = True
                        Me.seTbGeneral.Visible = True
                    Else
                        Me.seTbGeneral.Visible = False
                        Me.IfrmToolBarClient.Visible = True
                        getClientToolBar()
                    End If
                    Me.hidCaseType.Value = objProjectDetails.CaseType
                    ' All three attachment views start hidden so that exactly one of the branches
                    ' below makes its own view visible.
                    Me.btnSaveAttachDwg.Visible = False
                    Me.tabAutoDcrFile.Visible = False
                    Me.ifrmAttachment.Visible = False

                    ' Only an architect, outside STATUS view, with Scrutiny 0 and mode 1 gets the
                    ' upload iframe; e.g. an architect with Scrutiny=1 or any other designation
                    ' gets the read-only DWG grid.
                    If Not UCase(Me.VisibleToolBar) = "STATUS" Then
                        If Me.iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) Then
                            If Me.Scrutiny = 0 And Mode() = 1 Then

                                Me.btnSaveAttachDwg.Visible = True
                                Me.ifrmAttachment.Visible = True
                                Call ShowAttachmentDetails(.DwgSubStatus)


                            Else
                                Me.tabAutoDcrFile.Visible = True
                                Call fillAttachmentDetails(.DwgSubStatus)
                            End If
                        Else
                            Me.tabAutoDcrFile.Visible = True
                            Call fillAttachmentDetails(.DwgSubStatus)
                        End If

                    Else
                        Me.tabAutoDcrFile.Visible = True

                        Call fillAttachmentDetails(.DwgSubStatus)
                    End If
                    ' hidCaseType must already be set above because fillDocumentCheck receives it;
                    ' each Show call only sets an iframe src, so its content loads in the browser
                    ' afterwards.
                    Call fillFileInformation()
                    Call fillProposalDetails()
                    Call fillDocumentCheck(Me.hidProposalID.Text, Me.hidCaseType.Value)
                    fillProposalFlow()
                    fillUserRemarks()
                    Call ShowPlotDetails()
                    Call ShowExtractDetails()
                    Call ShowBuildingDetails()
                    Call ShowNOCDetails()
                    Call DocumentDetails()
                    Call fillPaymentDetails()
                    Me.hidPath.Text = objProjectDetails.FolderPath
                End With
            End If
            ' Clears the proposal ID from session once this request no longer needs it.
            seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.HidPrjId) = ""
        Catch ex As Exception
            Me.lblerror.Text = ex.Message
        End Try
    End Sub
#End Region
#Region "Show Client Toolbar"
    ''' <summary>
    ''' The configured client path gets the mode value appended with no parameter name, so the path
    ''' must end with a query parameter awaiting it, e.g. "...?mode=" becoming
    ''' "...?mode=1&amp;iProposalId=42&amp;...".
    ''' </summary>
    Private Sub getClientToolBar()
        Dim strPath As String = BPAMSCommon.getClientPath("ViewPlinth", LSupport.ClientPath.ViewPlinth, 0)
        If Not Trim(strPath) = "" Then
            Try
                ' Removing src first stops Add from failing on an existing key; any error from
                ' Remove is ignored.
                Me.IfrmToolBarClient.Attributes.Remove("src")
            Catch ex As Exception

            End Try

            strPath = strPath & Me.Mode & "&iProposalId=" & Me.hidProposalID.Text & "&FlowId=" & Me.FlowId & "&Scrutiny=" & Me.Scrutiny & "&iMsgSubTypeID=" & Me.iMsgSubTypeID
            Me.IfrmToolBarClient.Attributes.Add("src", strPath)

        Else
            ' With no configured path the iframe gets no src and is collapsed to a 1px height.
            Me.IfrmToolBarClient.Attributes.Add("height", "1px")

        End If
    End Sub
#End Region
#Region "File information"
    Private Sub fillFileInformation()


        Try
            Me.IfBasic.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' "?" is added here, so the configured path at index 2 must not already carry a query
        ' string.
        Dim strSrc As String = BPAMSCommon.getClientPath("ViewPlinth", LSupport.ClientPath.ViewPlinth, 2) & "?MessageId=" & Me.MessageId & "&iProposalID=" & Me.hidProposalID.Text
        Me.IfBasic.Attributes.Add("src", strSrc)


    End Sub
#End Region
#Region "Proposal Details"
    Private Sub fillProposalDetails()

        Try
            Me.IframeProposalInformation.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' Here the message ID is appended directly, so the index 1 path must already end with its
        ' parameter name.
        Dim strSrc As String = BPAMSCommon.getClientPath("ViewPlinth", LSupport.ClientPath.ViewPlinth, 1) & Me.MessageId
        Me.IframeProposalInformation.Attributes.Add("src", strSrc)
        ' Outside mode 2, opening the proposal marks the flow active unless it is already closed,
        ' and sets the target responder inactive; both are saved immediately with Update.
        If Not Mode() = 2 Then
            With New VMsgFlow(Me.FlowId)
                If .FlowStatus <> VFlow.Flow_Status.MessageClosed Then
                    .FlowStatus = VFlow.Flow_Status.MessageActive
                Else
                    .FlowStatus = VFlow.Flow_Status.MessageClosed
                End If
                .Update()
            End With
            With New VMsgFlowTarget(Me.FlowId)
                .ResponderActive = VMsgFlowTarget.ResponderStatus.InActive
                .Update()
            End With
        End If

    End Sub
#End Region
#Region "Show Plot Details"
    Private Sub ShowPlotDetails()
        Try
            Me.IframePlot.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' A fixed relative URL; only the proposal ID varies.
        Me.IframePlot.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotDetails.aspx?iProposalId=" & Me.hidProposalID.Text & "&iVal=3")

    End Sub
#End Region
#Region "Show Extract Details"
    Private Sub ShowExtractDetails()
        Try
            Me.IframeExtract.Attributes.Remove("src")
        Catch ex As Exception

        End Try

        Me.IframeExtract.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotExtract.aspx?iProposalId=" & Me.hidProposalID.Text & "&iVal=3")
    End Sub
#End Region
#Region "Show Building Details"
    Private Sub ShowBuildingDetails()
        Try
            Me.IframeBuilding.Attributes.Remove("src")
        Catch ex As Exception

        End Try

        ' A configured path replaces the built-in one and must end the same way, with
        ' "iProposalId=", since the ID is appended directly after it.
        Dim strPath As String = BPAMSCommon.getClientPath("AddProposal.aspx", LSupport.ClientPath.CKYC, 2)
        If Trim(strPath) = "" Then
            strPath = "../BuildingDetailsSubmit.aspx?iProposalId="
        Else
            strPath = strPath


        End If
        Me.IframeBuilding.Attributes.Add("src", strPath & Me.hidProposalID.Text & "&iVal=3")

    End Sub
#End Region
#Region "Show NOC Details"
    Private Sub ShowNOCDetails()
        Try
            Me.IframeNoc.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        Me.IframeNoc.Attributes.Add("src", "../../../BpamsClient/NOC/NocDetails.aspx?iProposalId=" & Me.hidProposalID.Text & "&iVal=3")
    End Sub
#End Region
#Region "Attachment "
    Private Sub ShowAttachmentDetails(ByVal iDWGStatus As Integer)


        Try
            Me.ifrmAttachment.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' The upload page receives the message ID and the attachment count from this page's own
        ' query string.
        Me.ifrmAttachment.Attributes.Add("src", "../AttachFile.aspx?iMessageId=" & Me.MessageId & "&iAttachCount=" & Me.iAttachCount & "&iVal=0")

    End Sub
    Private Sub fillAttachmentDetails(ByVal iDWGStatus As Integer)
        With New VMsgDocument
            Dim i As Integer
            Dim uID As Long
            Dim iExpertID As Integer
            Dim objExpert As New HRMS.Expert
            Dim objCommon As New fnCommon
            Dim dtAttach As New DataTable
            Try
                ' DWG files only, ordered by AttachedOn; DownloadDwgAttach repeats this query with
                ' the same arguments so that a row index from this grid picks the same record
                ' there.
                dtAttach = VMsgDocument.GetApprovedDrawing(Me.MessageId, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
                If dtAttach.Rows.Count > 0 Then
                    Me.hidAttachedCnt.Text = dtAttach.Rows.Count
                    With Me.fpAttachment.ActiveSheetView

                        ' One spread row per attachment; when there are none the grid keeps its
                        ' markup row count.
                        .Rows.Count = dtAttach.Rows.Count
                        .RowHeader.Columns(0).Resizable = False
                        For i = 0 To .Rows.Count - 1
                            uID = i
                            .Cells(i, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\..\images\icons\txt.gif")

                            ' The row index is the ID passed to the client Download function; the
                            ' index later comes back through hidFileNo.
                            .Cells(i, 1).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Download(" & uID & ")", "", "_self")
                            .Cells(i, 1).Value = dtAttach.Rows(i).Item("AttachedFileName")


                            .Cells(i, 2).Value = "Added By"
                            .Cells(i, 3).Value = " :"
                            ' Uploader is looked up row by row, and "$" in the stored name is
                            ' shown as a space.
                            iExpertID = dtAttach.Rows(i).Item("AttachedBy")
                            objExpert = objExpert.GetExpertByID(iExpertID)
                            .Cells(i, 4).Value = Replace(objExpert.Name, "$", " ")
                            .Cells(i, 5).Value = "Date"
                            .Cells(i, 6).Value = " :"
                            ' Date from convertdate followed by the long time, e.g. the date then
                            ' "10:42:05 AM".
                            .Cells(i, 7).Value = objCommon.convertdate(dtAttach.Rows(i).Item("AttachedOn")) & " " & FormatDateTime(dtAttach.Rows(i).Item("AttachedOn"), DateFormat.LongTime)

                            ' Column 8 holds the stored file path, which is kept in the grid but
                            ' hidden.
                            .Cells(i, 8).Value = dtAttach.Rows(i).Item("Attachment")
                            .Columns(8).Visible = False
                            If Not dtAttach.Rows(i).Item("FolderName").ToString.Trim = "" Then
                                ' Backslashes are doubled and single quotes escaped so the folder
                                ' name forms a valid JavaScript string literal, e.g. a\b'c becomes
                                ' a\\b\'c.
                                .Cells(i, 9).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Reports('" & dtAttach.Rows(i).Item("FolderName").ToString.Replace("\", "\\").Replace("'", "\'") & "')", "", "_self")
                                .Cells(i, 9).Value = "Reports"

                            End If
                        Next


                        ' For the listed DWG sub-statuses only the first row is greyed and given
                        ' the check icon.
                        If iDWGStatus = 5 Or iDWGStatus = 7 Or iDWGStatus = 8 Or iDWGStatus = enDocumentDWGProcessSubStatus.PaymentConfirmation Or iDWGStatus = enDocumentDWGProcessSubStatus.DocumentFileSentToScan Then

                            .Rows(0).BackColor = Drawing.Color.LightGray
                            .Cells(0, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\..\images\icons\check.gif")
                        End If
                    End With
                End If
            Catch ex As Exception
                Me.lblerror.Text = ex.Message
            End Try

            ' Runs even when no rows were found or an error occurred, so the grid height always
            ' matches its rows.
            setExactSpreadHeight(Me.fpAttachment)
        End With

    End Sub
#End Region
#Region "Document Checklist"
    ''' <summary>
    ''' Sets up three checklist controls with the same proposal; their column and style settings
    ''' come from the query string when given, otherwise from the defaults below.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String)
        Me.DocumentChecklistMandatory.ProposalId = Val(iProposalId)

        Me.DocumentChecklistOptional.ProposalId = Val(iProposalId)
        Me.DocumentChecklistAll.ProposalId = Val(iProposalId)

        ' Default visible columns are "0,1,2,3,9,11", and by default only column 0 is disabled.
        If Me.sDocVisibleColumn = "" Then
            Me.DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,9,11"
            Me.DocumentChecklistOptional.VisibleColumn = "0,1,2,3,9,11"
            Me.DocumentChecklistAll.VisibleColumn = "0,1,2,3,9,11"
        Else
            Me.DocumentChecklistMandatory.VisibleColumn = Me.sDocVisibleColumn
            Me.DocumentChecklistOptional.VisibleColumn = Me.sDocVisibleColumn
            Me.DocumentChecklistAll.VisibleColumn = Me.sDocVisibleColumn
        End If

        If Me.sDocDisableColumn = "" Then
            Me.DocumentChecklistMandatory.DisableColumn = "0"
            Me.DocumentChecklistOptional.DisableColumn = "0"
            Me.DocumentChecklistAll.DisableColumn = "0"
        Else
            Me.DocumentChecklistMandatory.DisableColumn = Me.sDocDisableColumn
            Me.DocumentChecklistOptional.DisableColumn = Me.sDocDisableColumn
            Me.DocumentChecklistAll.DisableColumn = Me.sDocDisableColumn
        End If

        Dim DocumentNameFontSize As String = seConfigBPAMS.Config_Session.GetConfigValue("DocumentFont_Size").Trim()

        ' Font size is applied to the mandatory and optional lists only, and only when the
        ' configuration gives one.
        If Not DocumentNameFontSize = "" Then

            DocumentChecklistMandatory.DocNameFont_Size = DocumentNameFontSize
            DocumentChecklistOptional.DocNameFont_Size = DocumentNameFontSize

        End If
        ' Casetype comes from iDocumentProcessID, which is 0 unless iMsgSubTypeID was 6.
        Me.DocumentChecklistMandatory.Casetype = Me.iDocumentProcessID

        Me.DocumentChecklistOptional.Casetype = Me.iDocumentProcessID
        Me.DocumentChecklistAll.Casetype = Me.iDocumentProcessID
        Me.DocumentChecklistMandatory.cssClassGrid = "smallfont"

        Me.DocumentChecklistOptional.cssClassGrid = "smallfont"

        Me.DocumentChecklistAll.cssClassGrid = "smallfont"

    End Sub
    Private Sub DocAttachedxyz_Click(sender As Object, e As System.EventArgs) Handles DocAttachedxyz.Click
        With New DocumentChecklist
            .ProposalId = Val(Me.hidProposalID.Text)
            .DocAttachRowID = Me.hidDocAttachRowID.Text
        End With
        With New RALNETEC.BPAMS.B_ProjectDetails
            .GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.PropId, Me.MessageId)
            ' Every checklist gets the document process ID and the row clicked on the client
            ' before the download.
            Me.DocumentChecklistMandatory.Casetype = Me.iDocumentProcessID
            Me.DocumentChecklistMandatory.DocAttachRowID = Me.hidDocAttachRowID.Text
            Me.DocumentChecklistOptional.Casetype = Me.iDocumentProcessID
            Me.DocumentChecklistOptional.DocAttachRowID = Me.hidDocAttachRowID.Text
            Me.DocumentChecklistAll.Casetype = Me.iDocumentProcessID
            Me.DocumentChecklistAll.DocAttachRowID = Me.hidDocAttachRowID.Text
            ' hidFindDocIsMorO picks the list: 1 mandatory, 2 optional, 3 all; any other number
            ' downloads nothing, and non-numeric text throws on comparison.
            If Me.hidFindDocIsMorO.Text = 1 Then
                Me.DocumentChecklistMandatory.DownloadAttachedFiles()
            ElseIf Me.hidFindDocIsMorO.Text = 2 Then
                Me.DocumentChecklistOptional.DownloadAttachedFiles()
            ElseIf Me.hidFindDocIsMorO.Text = 3 Then
                Me.DocumentChecklistAll.DownloadAttachedFiles()
            End If

        End With

    End Sub
#End Region
#Region "Proposal FLow"
    Private Sub fillProposalFlow()
        Try
            Me.ifrmFlow.Attributes.Remove("src")
        Catch ex As Exception

        End Try

        ' The flow history page is keyed only by the message ID.
        Me.ifrmFlow.Attributes.Add("src", "../../BPAMS.Common/CommonPages/flowPage.aspx?MessageId=" & CStr(Me.MessageId))

    End Sub
#End Region
#Region "User Remarks"
    Private Sub fillUserRemarks()
        Dim arrFlow As ArrayList
        Dim objCommon As New fnCommon
        Dim objExpert As New HRMS.Expert
        Dim objDesignation As New CoServer.Designation
        arrFlow = New ArrayList
        Dim objFlow As New VMsgFlow
        ' Returns the message's flow entries; each is reloaded by its FlowId below to read
        ' remarks, source and inward date.
        arrFlow = CSWorkFlow.VMsgFlow.GetFlowOfMessage(Me.MessageId)
        If arrFlow.Count > 0 Then
            Dim k As Integer
            Dim l As Integer
            Dim strDesignation As String
            Dim objMsgFlow As VMsgFlow
            For k = 0 To arrFlow.Count - 1
                objMsgFlow = New VMsgFlow(arrFlow(k).FlowId)
                If Not objMsgFlow Is Nothing Then
                    With objMsgFlow
                        ' Only a remark that is exactly one space is skipped; an empty or longer
                        ' blank remark still adds a row.
                        If Not .Remarks = " " Then
                            Me.fpsUserRemarks.Rows.Add(Me.fpsUserRemarks.Rows.Count, 1)
                            l = (Me.fpsUserRemarks.Rows.Count - 1)
                            ' Name, designation and date are written only when the sender is found
                            ' as an expert; the remark in column 5 is written either way.
                            objExpert = New HRMS.Expert().GetExpertByID(.MsgFlowSrcId)
                            If Not objExpert Is Nothing Then
                                strDesignation = ""
                                objDesignation = New CoServer.Designation().GetDesignationByID(objExpert.DesignationID)
                                If Not objDesignation Is Nothing Then
                                    strDesignation = objDesignation.DesignationName

                                End If
                                Me.fpsUserRemarks.Cells(l, 0).Value = Replace(objExpert.Name, "$", " ")
                                Me.fpsUserRemarks.Cells(l, 1).Value = ":"
                                Me.fpsUserRemarks.Cells(l, 2).Value = "(" & strDesignation & ")"
                                Me.fpsUserRemarks.Cells(l, 3).Value = "-"
                                ' Inward date is shown as day/month/year, e.g. 05/03/2021.
                                Me.fpsUserRemarks.Cells(l, 4).Value = Microsoft.VisualBasic.Format(.InwardDate, "dd/MM/yyyy")
                            End If
                            Me.fpsUserRemarks.Cells(l, 5).Value = .Remarks

                        End If

                    End With

                End If

            Next

        End If
        ' When no remark rows were added, a message label replaces the grid.
        If Me.fpsUserRemarks.Rows.Count < 1 Then
            Me.lblRemarks.Text = "No User Remarks"
            Me.fpsUserRemarks.Visible = False
        End If

        Me.fpsUserRemarks.Columns(6).Visible = False
        Me.fpsUserRemarks.Columns(7).Visible = False
        Me.fpsUserRemarks.Columns(8).Visible = False
        setExactSpreadHeight(Me.fpsUserRemarks)
        objCommon = Nothing
        objExpert = Nothing
        objDesignation = Nothing
        objFlow = Nothing


    End Sub
#End Region
#Region "Payment Details"
    Private Sub fillPaymentDetails()
        With New RALNETEC.BPAMS.B_ProposalChallans

            Dim objCommon As New fnCommon
            Dim dtset As New DataSet
            ' Architects get all challans for the proposal; every other designation gets only
            ' Sanction challans.
            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iLoginDesignationId) = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Then
                dtset = .GetChallanRecordByProposalId(Me.hidProposalID.Text)
            Else
                dtset = .GetChallanRecordByProposalId(Me.hidProposalID.Text, , RALNETEC.BPAMS.clsEnums.enChallanType.Sanction)
            End If

            Dim k As Integer
            Dim strResult As String
            Dim strChallan As String
            Dim strStatus As String
            Dim dtsPayDet As DataSet
            Dim objProChallanRT As B_ProposalChallanReceipt
            With Me.fpChallanInformation

                If Not dtset Is Nothing Then
                    If dtset.Tables(0).Rows.Count > 0 Then

                        ''set the row count
                        .Rows.Count = dtset.Tables(0).Rows.Count
                        For k = 0 To dtset.Tables(0).Rows.Count - 1
                            ' The row Tag holds ChallanID, which the print links and the receipt
                            ' lookup both use.
                            .Rows(k).Tag = dtset.Tables(0).Rows(k).Item("ChallanID")
                            strResult = dtset.Tables(0).Rows(k).Item("ChallanType")
                            strStatus = Trim(dtset.Tables(0).Rows(k).Item("PaymentStatus"))

                            .Cells(k, 0).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowDetails(" & .Rows(k).Tag & "," & Me.hidProposalID.Text & ")", seConfigBPAMS.Config_Session.ImagePath() & "..\images\icons\print.gif", """_self""")
                            ' A blank ChallanNo is shown as "-".
                            .Cells(k, 1).Text = IIf(dtset.Tables(0).Rows(k).Item("ChallanNo").trim.length = 0, "-", dtset.Tables(0).Rows(k).Item("ChallanNo"))
                            ' PaymentStatus is compared numerically: "0" means unpaid, any other
                            ' number means paid, and non-numeric text throws.
                            If Not strStatus = 0 Then
                                .Cells(k, 3).Text = "paid"
                                .Cells(k, 5).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowReceiptDetails(" & .Rows(k).Tag & "," & Me.hidProposalID.Text & ")", seConfigBPAMS.Config_Session.ImagePath() & "..\images\icons\print.gif", """_self""")

                                objProChallanRT = New B_ProposalChallanReceipt
                                dtsPayDet = New DataSet

                                ' Receipt number comes from the first reconciliation row; with
                                ' none, column 2 stays empty.
                                dtsPayDet = objProChallanRT.getReconcilationChallanByID(.Rows(k).Tag)
                                If dtsPayDet.Tables(0).Rows.Count > 0 Then
                                    .Cells(k, 2).Text = dtsPayDet.Tables(0).Rows(0).Item("ReceiptNo")
                                End If


                            Else
                                .Cells(k, 3).Text = "Unpaid"

                            End If
                            .Cells(k, 4).Text = dtset.Tables(0).Rows(k).Item("TotalAmountByAuthority")

                        Next

                    End If
                End If

            End With


        End With


    End Sub
#End Region
#Region "Save Attachment"
    ''' <summary>
    ''' Sends one DWG attachment chosen by the index in hidFileNo; the index must fall within the
    ''' rows of the same drawing query used for the grid.
    ''' </summary>
    Private Sub DownloadDwgAttach()

        With New VMsgDocument
            Dim strPath As String
            Dim dtAttach As New DataTable
            Dim strProposalPath As String

            strProposalPath = BPAMSCommon.getFilePath(Me.hidProposalID.Text)
            dtAttach = VMsgDocument.GetApprovedDrawing(Me.MessageId, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
            Dim strFilePath As String
            Dim strFile As String
            Dim strSubFolderPath As String
            Dim i As Integer
            If dtAttach.Rows.Count > 0 Then
                i = Me.hidFileNo.Text


                strFile = dtAttach.Rows(i).Item("Attachment")
            End If
            Dim strAttachPath As String
            strAttachPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath
            Dim strParts() As String
            ' Only stored paths containing "\Doc\DocDepo\" go on to the file search; without it no
            ' file is sent and no message is set.
            strParts = Split(strFile, "\Doc\DocDepo\")
            If strParts.Length > 1 Then
                Dim strFolder As String
                strFolder = strParts(1)
                strFilePath = strProposalPath & "\" & strFolder
                strSubFolderPath = strAttachPath & strProposalPath & "\Drawings\" & strFolder
                strPath = strAttachPath & strFilePath
                Dim strQueryFilePath As String
                strQueryFilePath = strPath
                ' Candidates in order: the attached file name in the proposal folder, the part
                ' after the marker in the proposal folder, the same part under "\Drawings\", then
                ' the full stored path under the upload root.
                If File.Exists(strAttachPath & strProposalPath & "\" & dtAttach.Rows(i).Item("AttachedFileName")) Then
                    strQueryFilePath = strAttachPath & strProposalPath & "\" & dtAttach.Rows(i).Item("AttachedFileName")

                ElseIf File.Exists(strPath) Then
                    strQueryFilePath = strPath
                Else
                    If File.Exists(strSubFolderPath) Then

                        strQueryFilePath = strAttachPath & strProposalPath & "\Drawings\" & strFolder

                    Else
                        strQueryFilePath = strAttachPath & dtAttach.Rows(i).Item("Attachment")


                    End If


                End If

                ' If the last candidate does not exist either, FileInfo.Exists is false and the
                ' error message is shown.
                Dim objFile As New System.IO.FileInfo(strQueryFilePath)
                Dim attachName = dtAttach.Rows(i).Item("AttachedFileName")
                ' The file is sent only if it exists and resolves inside the upload root;
                ' Response.End then stops the rest of the page.
                If objFile.Exists AndAlso IsInsideFolder(strAttachPath, objFile.FullName) Then
                    ''Open the file.
                    Response.Clear()
                    '' Add the file name and attachment, which will force the open/cance/save dialog to show, to the header
                    Response.AddHeader("Content-Disposition", "attachment; filename=" + attachName)
                    ' Add the file size into the response header
                    Response.AddHeader("Content-Length", objFile.Length.ToString())
                    ' Set the ContentType
                    Response.ContentType = "application/octet-stream"
                    ' Write the file into the response
                    Response.WriteFile(objFile.FullName)
                    Response.End()

                Else
                    lblerror.Text = "File Does not Exist!"
                End If
            Else
                lblerror.Text = "File Does not Exist!"
            End If


        End With

    End Sub
    ''' <summary>
    ''' Checks that a path resolves inside a base folder; with no base folder it only rejects paths
    ''' having a ".." segment.
    ''' </summary>
    Private Function IsInsideFolder(ByVal strBaseFolder As String, ByVal strFullPath As String) As Boolean
        If String.IsNullOrEmpty(strBaseFolder) Then
            Return Array.IndexOf(strFullPath.Split(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar), "..") < 0
        End If
        ' GetFullPath resolves ".." segments before the prefix test, so "up\..\x" is judged by
        ' where it actually points.
        Dim strBase As String = Path.GetFullPath(strBaseFolder)
        If Not strBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            strBase = strBase & Path.DirectorySeparatorChar
        End If
        Return Path.GetFullPath(strFullPath).StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
    End Function
    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Attached.Click
        DownloadDwgAttach()
    End Sub
    ''' <summary>
    ''' Records receipt of the hard copies: DocSubStatus 1 and a receive date built from hidDate
    ''' plus the current short time.
    ''' </summary>
    Protected Sub btnConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConfirm.Click
        Try
            Dim strTime As String
            strTime = Now().ToShortTimeString.ToString
            With New BP_Proposal_Status
                .GetByProcessID(Me.hidProposalID.Text)
                .ProposalID = Me.hidProposalID.Text
                .DocSubStatus = 1
                .DocReceiveDate = fnCommon.convertdate(Me.hidDate.Value) & " " & strTime
                ' DWG and site sub-statuses are assigned their loaded values so the Update writes
                ' them back unchanged.
                .DwgSubStatus = .DwgSubStatus
                .SiteSubStatus = .SiteSubStatus
                .Update()
                Me.btnConfirm.Visible = False
                Me.txtProposalRecDate.Text = fnCommon.convertdate(.DocReceiveDate)
                Me.hidDate.Value = fnCommon.convertdate(.DocReceiveDate)
                Me.rblFileReceived.Visible = False

                Me.lblDate.Text = fnCommon.convertdate(.DocReceiveDate)
                Me.lblDate.Visible = True
                Me.lblerror.Text = "Documents Recieved!"

                ' Refreshes the received-date controls from the newly saved status.
                Call DocumentDetails()
            End With


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sets the hard-copy receipt controls from DocSubStatus: 0 flags the file as not received, any
    ''' other value hides the confirm button and shows the stored receive date.
    ''' </summary>
    Private Sub DocumentDetails()
        With New RALNETEC.BPAMS.B_ProjectDetails
            Dim dtpRevertDate As Date = Today.Date
            .GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.PropId, Me.MessageId)
            ' Rewrites the proposal ID through CInt, e.g. " 42" becomes "42"; non-numeric text
            ' throws.
            Me.hidProposalID.Text = CInt(Me.hidProposalID.Text)
            Me.hidProposalDate.Value = fnCommon.convertdate(.ProposalDate)
            Me.hidTodaydate.Value = fnCommon.convertdate(Today.Date)
            With New BP_Proposal_Status
                .GetByProcessID(Me.hidProposalID.Text)
                Me.hidFileNotReceived.Value = 0
                If .DocSubStatus = 0 Then
                    Me.hidFileNotReceived.Value = 1
                    Me.lblDate.Visible = False
                Else
                    Me.btnConfirmFile.Visible = False
                    Me.txtProposalRecDate.Text = fnCommon.convertdate(.DocReceiveDate)
                    Me.hidDate.Value = fnCommon.convertdate(.DocReceiveDate)
                    Me.rblFileReceived.Visible = False
                    Me.lblDate.Text = fnCommon.convertdate(.DocReceiveDate)
                    Me.lblDate.Visible = True


                End If
            End With
        End With
    End Sub
    ''' <summary>
    ''' The checklist can only be saved after the hard copies are recorded as received (DocSubStatus
    ''' not 0).
    ''' </summary>
    Private Sub Save_Click1(sender As Object, e As System.EventArgs) Handles Save.Click
        Try
            With New BP_Proposal_Status
                .GetByProcessID(Me.hidProposalID.Text)
                If .DocSubStatus = 0 Then
                    Me.lblerror.Text = "Please Recieved Hard copies."
                Else

                    savedocumentlist(Me.hidCaseType.Value, Me.hidProposalID.Text)

                    Me.lblerror.Text = "Documents Updated!"
                End If

            End With
        Catch ex As Exception
            Me.lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Only the mandatory and optional lists are saved; PassAllparameter and Casetype are set
    ''' before each save.
    ''' </summary>
    Private Sub savedocumentlist(ByVal iCaseType As Long, ByVal PropId As Integer)
        Me.DocumentChecklistMandatory.Casetype = Me.iDocumentProcessID
        Me.DocumentChecklistMandatory.PassAllparameter = True
        Me.DocumentChecklistOptional.Casetype = Me.iDocumentProcessID
        Me.DocumentChecklistOptional.PassAllparameter = True
        Me.DocumentChecklistMandatory.saveDocumentList()
        Me.DocumentChecklistOptional.saveDocumentList()
    End Sub
    ''' <summary>
    ''' Runs in order: reassign the message document's source to the applicant, update the current
    ''' designation, save the new attachments, then create the folder path.
    ''' </summary>
    Protected Sub btnSaveDwg_Click(sender As Object, e As EventArgs) Handles btnSaveDwg.Click
        Try
            Dim objProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails
            Dim objMsgDocument As New VMsgDocument
            Dim arrMsgAttachList As New ArrayList
            Dim objAttachment As New Attachment
            ' The proposal ID is used here as a ProjectId lookup, unlike the PropId lookups
            ' elsewhere.
            objProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectId, Me.hidProposalID.Text)
            objMsgDocument = objMsgDocument.GetDocumentById(objProjectDetails.DocId, 0)
            objMsgDocument.MsgSrcClsId = enmMessageClass.Expert
            objMsgDocument.MsgSrcId = objProjectDetails.ApplicantId
            objMsgDocument.MessageManagementChanged = True
            objMsgDocument.Update()


            With New Message
                .CurrentDesignationID = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iLoginDesignationId)
                .UpdateCurrentDesignationID(objProjectDetails.DocId)
            End With
            ' Not saved by itself; the Update inside SaveAttachment saves it together with the
            ' attachment list.
            objMsgDocument.MsgSrcClsId = 5

            SaveAttachment(objAttachment, objMsgDocument, arrMsgAttachList)

            BPAMSCommon.CreateFolderPath(objProjectDetails.DocId, objProjectDetails.FolderPath)


        Catch ex As Exception
            Me.lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Reads parallel "$$$"-separated lists of names, paths and IDs from hidden fields; the names
    ''' and paths must have equal counts, and the ID list must have at least that many entries.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As Attachment, ByVal objMsgDocument As VMsgDocument, ByVal ArrMsgAttachList As ArrayList)
        ''''attachment
        Dim iFile As Integer
        Dim lastAttachOrder As Integer
        ' When ival is 1 numbering restarts from 0; otherwise it continues from the document's
        ' last attach order.
        If Me.ival = 1 Then
            lastAttachOrder = 0
        Else
            lastAttachOrder = objMsgDocument.LastAttachOrder
        End If
        Dim strAllName() As String
        Dim strAllpath() As String
        Dim strIDs() As String
        strAllName = Split(Me.hidAllName.Text, "$$$")
        strAllpath = Split(Me.hidAllPath.Text, "$$$")
        strIDs = Split(Me.hidAttachId.Value, "$$$")

        If strAllName.Length > 0 And strAllpath.Length > 0 Then
            If strAllName.Length = strAllpath.Length Then
                For iFile = 0 To strAllName.Length - 1
                    ' Only entries whose name and path are longer than two characters and whose ID
                    ' is "0" become new attachments.
                    If strAllName(iFile).ToString.Length > 2 And strAllpath(iFile).ToString.Length > 2 Then
                        If strIDs(iFile).ToString.Trim = "0" Then
                            objAttachment = New CSMsgFLow.Attachment
                            objAttachment.AttachedFileName = strAllName(iFile)
                            objAttachment.Attachment = strAllpath(iFile)
                            objAttachment.AttachedBy = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoginId)
                            objAttachment.AttachedOn = Now()
                            Dim objFile As New FileInfo(strAllName(iFile))
                            objAttachment.Extension = objFile.Extension
                            ' Orders are consecutive, e.g. last order 3 with two new files gives
                            ' orders 4 and 5, and LastAttachOrder becomes 5.
                            objAttachment.AttachOrder = lastAttachOrder + 1
                            lastAttachOrder = lastAttachOrder + 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next

                ' Attachments is set to the list built here, which the caller passes in empty;
                ' Update runs whenever the counts match, even if no entry was added.
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = lastAttachOrder
                objMsgDocument.Update()
            End If
        End If
    End Sub
#End Region
End Class
