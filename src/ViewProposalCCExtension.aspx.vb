Imports BPAMS.Common.BPAMSCommon
Imports clsEnums = RALNETEC.BPAMS.clsEnums
Imports RALNETEC.BPAMS
Imports SEPL.Verticals
Imports seConfigBPAMS.Config_Session
Imports seConfigBPAMS
Imports CoServer
Imports CSWorkFlow
Imports CSMsgFLow
Imports Microsoft.VisualBasic
Imports HRMS
Imports FarPoint.Web.Spread
Partial Class ViewProposalCCExtension
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Set from the session designation only on the first load of the page. On postbacks it keeps
    ''' its default of 0. Page_Load uses it to pick the document state and to test for the architect
    ''' designation.
    ''' </summary>
    Private iDesignationID As Integer
    ''' <summary>
    ''' Assigned in Page_Load on every request and read by fillDocumentCheck, DocAttachedxyz_Click
    ''' and savedocumentlist. A new page instance exists per request, so the value is never carried
    ''' over from an earlier one.
    ''' </summary>
    Private iDocumentProcessID As Integer
    ''' <summary>
    ''' Parsed from the query string again on each access. CInt raises an error for non-numeric text
    ''' such as "abc", and Page_Load's Catch would then show that error.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return CInt(Request.QueryString("iID"))
        End Get
    End Property
    Public ReadOnly Property FlowId() As Integer
        Get
            Return CInt(Request.QueryString("FlowId"))
        End Get
    End Property
    Public ReadOnly Property Mode() As Integer
        Get
            Return CInt(Request.QueryString("mode"))
        End Get
    End Property
    ''' <summary>
    ''' Only SaveAttachment reads this. A value of 1 restarts attachment ordering from zero instead
    ''' of continuing from the document's last order.
    ''' </summary>
    Public ReadOnly Property ival() As Integer
        Get
            Return CInt(Request.QueryString("ival"))
        End Get
    End Property
    ''' <summary>
    ''' A missing or empty parameter gives 0, so CInt only sees supplied text.
    ''' </summary>
    Public ReadOnly Property iBack() As Integer
        Get
            If Request.QueryString("iBack") Is Nothing Or Request.QueryString("iBack") = "" Then
                Return 0
            Else
                Return CInt(Request.QueryString("iBack"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Defaults to 0 when absent. Together with Mode = 1 it decides whether an architect gets the
    ''' drawing upload frame. It is also passed on in the client toolbar URL.
    ''' </summary>
    Public ReadOnly Property Scrutiny() As Integer
        Get
            If Request.QueryString("Scrutiny") Is Nothing Or Request.QueryString("Scrutiny") = "" Then
                Return 0
            Else
                Return CInt(Request.QueryString("Scrutiny"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Missing or empty values are treated as 0, like iBack and Scrutiny.
    ''' </summary>
    Public ReadOnly Property DrawingState() As Integer
        Get
            If Request.QueryString("DrawingState") Is Nothing Or Request.QueryString("DrawingState") = "" Then
                Return 0
            Else
                Return CInt(Request.QueryString("DrawingState"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Page_Load shows this text HTML-encoded, so markup in the query string is displayed rather
    ''' than rendered.
    ''' </summary>
    Public ReadOnly Property sErr() As String
        Get
            Return Request.QueryString("sError")
        End Get
    End Property
    ''' <summary>
    ''' ManDoc, OptDoc and AllDoc are compared to "YES" after trimming and upper-casing, so " yes"
    ''' also shows the matching checklist panel.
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
    ''' Returns an empty string when absent, which makes fillDocumentCheck use its default column
    ''' list.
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
    ''' Returns an empty string when absent, which makes fillDocumentCheck fall back to disabling
    ''' column "0".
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
    ''' Page_Load recognises "NO" and "STATUS" in any letter case. Any other value, including none,
    ''' shows the client toolbar frame.
    ''' </summary>
    Public ReadOnly Property VisibleToolBar() As String
        Get
            Return Request.QueryString("VisibleToolBar")
        End Get
    End Property
    ''' <summary>
    ''' Val takes only the leading number, so "12abc" gives 12 and text with no leading digits gives
    ''' 0 instead of an error.
    ''' </summary>
    Public ReadOnly Property iAttachCount() As Integer
        Get
            Return Val(Request.QueryString("iAttachCount"))
        End Get
    End Property
    ''' <summary>
    ''' Parsed with Val like iAttachCount. It is forwarded in the toolbar and file-information frame
    ''' URLs.
    ''' </summary>
    Public ReadOnly Property iMsgSubTypeID() As Integer
        Get
            Return Val(Request.QueryString("iMsgSubTypeID"))
        End Get
    End Property
    ''' <summary>
    ''' Runs on every request: it sets up the page, finds the proposal behind MessageId and, on the
    ''' first load only, sets button visibility and fills every section. Any exception is shown in
    ''' lblerror instead of the error page.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
            seTbGeneral.AccessRight = Config_Session.AccessRights
            seTbGeneral.ImagePath = Config_Session.ImagePath() & "icons"
            ' Saved into a hidden label so client-side script on the page can read it.
            hidOrgShortName.Text = Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName)
            Dim sTabText As String
            sTabText = seConfigBPAMS.Config_Session.GetConfigValue("AddProposalTabName")
            ' Fixed process value used as the Casetype of all three checklist controls. Page_Load
            ' runs before any click handler, so it must be set on every request, including
            ' postbacks, before any checklist code runs.
            iDocumentProcessID = 400
            If Trim(sTabText) <> "" Then
                ' The configured text replaces the first tab's caption only when it is not blank.
                RadTabStrip1.Tabs(0).Text = sTabText
            End If
            If sErr <> "" Then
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
            Dim objProjectDetails As New B_ProjectDetails
            ' Looks up the proposal from the message ID on every request, so hidProposalID is
            ' refreshed even on postbacks.
            objProjectDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalByMessageId, MessageId, "TCDataSource")
            With objProjectDetails
                hidProposalID.Text = .ProposalId
                ' The session copy of the proposal ID is blanked again at the end of the Try
                ' block. It therefore holds this ID only while this handler runs; if an exception
                ' is thrown, the clear is skipped.
                seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.CurrentProposalId) = hidProposalID.Text
            End With
            If Not Trim(seConfigBPAMS.Config_Session.GetConfigValue("HideTabsCCExt")) Is Nothing Then
                ' hideTabbyConfig skips blank values itself, so an empty setting hides nothing.
                hideTabbyConfig(seConfigBPAMS.Config_Session.GetConfigValue("HideTabsCCExt"))
            End If
            ' Button visibility, designation state and all frame and grid contents are set only
            ' once. On postbacks they persist through view state and the handlers adjust them.
            If Not IsPostBack Then

                'To Decide whether to show Save button or not
                Dim objStatus As New BP_Proposal_Status
                objStatus.GetByProcessID(hidProposalID.Text, "TCDataSource")
                ' Once documents are marked received, Save is offered. Until then, the
                ' confirm-file button is shown instead.
                If objStatus.DocSubStatus = BP_Proposal_Status.enDocSubStatus.DocumentRecevied Then
                    btnSave1.Visible = True
                    btnConfirmFile.Visible = False
                Else
                    btnSave1.Visible = False
                    btnConfirmFile.Visible = True
                End If

                fnCommon.SetSpreadHeaders(fpChallanInformation.ActiveSheetView)

                ' The designation is compared as an integer against the comma-separated ID lists
                ' in configuration.
                iDesignationID = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Designation)
                ' The checks run in order and the first list that contains the ID wins. A
                ' designation listed for both receiving and verifying gets state 1.
                If isIdinString(CStr(iDesignationID), "DocumentRecvDesignationId") Then
                    hidDocumentState.Value = "1"
                ElseIf isIdinString(CStr(iDesignationID), "DocumentVerifyDesignationId") Then
                    hidDocumentState.Value = "2"
                ElseIf isIdinString(CStr(iDesignationID), "DocumentAttachDesignationId") Then
                    hidDocumentState.Value = "3"
                Else
                    hidDocumentState.Value = "0"
                    btnSave1.Visible = False
                End If

                ' The STATUS toolbar mode forces read-only state no matter which designation
                ' matched above.
                If UCase(VisibleToolBar) = "STATUS" Then
                    hidDocumentState.Value = "0"
                    btnSave1.Visible = False
                End If
                ' Any mode other than 1 is also read-only, and here the second Save button is
                ' hidden as well.
                If Mode <> 1 Then
                    hidDocumentState.Value = "0"
                    btnSave1.Visible = False
                    btnSave.Visible = False
                End If
                If UCase(VisibleToolBar) = "NO" Then
                    ' "NO" hides both toolbars, their separators and the hard-copy receipt row.
                    IfrmToolBarClient.Visible = False
                    tdblack1.Visible = False
                    tdblack.Visible = False
                    seTbGeneral.Visible = False
                    trReceiveHardCopy.Visible = False
                Else
                    If UCase(VisibleToolBar) = "STATUS" Then
                        IfrmToolBarClient.Visible = False
                        tdblack1.Visible = True
                        tdblack.Visible = True
                        seTbGeneral.Visible = True
                    Else
                        seTbGeneral.Visible = False
                        IfrmToolBarClient.Visible = True
                        ' Any value other than NO or STATUS loads the client toolbar into its
                        ' frame.
                        getClientToolBar()
                    End If
                End If
                ' Kept in a hidden field because the save path later passes it to savedocumentlist
                ' on postback.
                hidCaseType.Value = objProjectDetails.CaseType
                ' Both attachment views start hidden, and exactly one of them is turned on by the
                ' branches below.
                btnSaveAttachDwg.Visible = False
                tabAutoDcrFile.Visible = False
                ifrmAttachment.Visible = False
                ' Only an architect outside STATUS mode with Scrutiny 0 and Mode 1 gets the upload
                ' frame. For example, an architect with Scrutiny 1 gets the read-only drawing
                ' list.
                If UCase(VisibleToolBar) <> "STATUS" Then
                    If iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) Then
                        If Scrutiny = 0 And Mode = 1 Then
                            btnSaveAttachDwg.Visible = True
                            ifrmAttachment.Visible = True
                            ShowAttachmentDetails(objStatus.DwgSubStatus)
                        Else
                            tabAutoDcrFile.Visible = True
                            fillAttachmentDetails(objStatus.DwgSubStatus)
                        End If
                    Else
                        tabAutoDcrFile.Visible = True
                        fillAttachmentDetails(objStatus.DwgSubStatus)
                    End If
                Else
                    tabAutoDcrFile.Visible = True
                    fillAttachmentDetails(objStatus.DwgSubStatus)
                End If

                ' fillDocumentCheck relies on hidCaseType set above, and DocumentDetails re-reads
                ' hidProposalID, so these calls must stay after the proposal lookup.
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
                DocumentDetails()
                fillPaymentDetails()
                hidPath.Text = objProjectDetails.FolderPath
            End If
            seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.CurrentProposalId) = ""
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Tab captions are separated by "#". For example, "Plot#NOC" hides two tabs. Each name has to
    ''' match an existing tab caption exactly.
    ''' </summary>
    Private Sub hideTabbyConfig(ByVal sHideTabConfig As String)
        If Trim(sHideTabConfig) <> "" Then
            Dim ArrTabs() As String
            Dim i As Integer
            ArrTabs = sHideTabConfig.Split("#")
            For i = 0 To ArrTabs.Length - 1
                RadTabStrip1.FindTabByText(ArrTabs(i)).Visible = False
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the numeric value of sId appears in the comma-separated configuration
    ''' list. Each entry goes through Val, so "12, 15,20" with sId "15" matches. A missing setting
    ''' gives False. An empty setting splits into one blank entry, whose value is 0.
    ''' </summary>
    Private Function isIdinString(ByVal sId As String, ByVal sConfigName As String) As Boolean
        Dim ilowLevelId, i As Integer
        Dim sConArrayId() As String
        Dim bool As Boolean = False
        ilowLevelId = CInt(Val(sId))
        If Not seConfigBPAMS.Config_Session.GetConfigValue(sConfigName) Is Nothing Then
            sConArrayId = seConfigBPAMS.Config_Session.GetConfigValue(sConfigName).ToString.Split(CChar(","))
            If sConArrayId.Length > 0 Then
                For i = 0 To sConArrayId.Length - 1
                    If ilowLevelId = CInt(Val(sConArrayId(i))) Then
                        bool = True
                        ' Stops at the first match, so duplicate IDs in the list do not matter.
                        Exit For
                    Else
                        bool = False
                    End If
                Next
            Else
                bool = False
            End If
        End If
        Return bool
    End Function
    ''' <summary>
    ''' The configured path is expected to end where the mode value belongs, because Mode is
    ''' appended directly before the other parameters. An empty path collapses the frame to a height
    ''' of 1px.
    ''' </summary>
    Private Sub getClientToolBar()
        Dim sPath As String
        sPath = getClientPath("ViewExtension", 24, 0)
        If Trim(sPath) <> "" Then
            Try
                ' Any src carried over in view state is removed before the new URL is added.
                ' Errors from the removal are ignored so they cannot stop the page load.
                IfrmToolBarClient.Attributes.Remove("src")
            Catch ex As Exception
            End Try

            sPath = sPath & Mode & "&iProposalId=" & hidProposalID.Text & "&FlowId=" & FlowId & "&Scrutiny=" & Scrutiny & "&iMsgSubTypeID=" & iMsgSubTypeID
            IfrmToolBarClient.Attributes.Add("src", sPath)
        Else
            IfrmToolBarClient.Attributes.Add("height", "1px")
        End If
    End Sub
    Private Sub fillFileInformation()
        Dim strsrc As String
        Try
            IfBasic.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        ' This path gets its own "?", so the configured value for this slot must not already
        ' contain a query string.
        strsrc = getClientPath("ViewExtension", 24, 2) & "?MessageId=" & MessageId & "&iProposalID=" & hidProposalID.Text & "&iMsgSubTypeID=" & iMsgSubTypeID
        IfBasic.Attributes.Add("src", strsrc)

    End Sub
    Private Sub fillProposalDetails()
        Dim strsrc As String
        Try
            IframeProposalInformation.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        ' The message ID is appended directly, so this configured path must end with its parameter
        ' name.
        strsrc = getClientPath("ViewExtension", 24, 1) & MessageId
        IframeProposalInformation.Attributes.Add("src", strsrc)

        'Mode 2 FlowID already given for viewing
        If Mode <> 2 Then
            'Update Flowtarget by changing Responder Status to Seen
            Dim VFlow As New CSWorkFlow.VMsgFlow(FlowId)
            ' Opening the proposal outside mode 2 is itself a workflow action: it marks the flow
            ' and this target as seen. Because it is called only on first load, postbacks do not
            ' repeat it.
            Dim vTarget As New CSWorkFlow.VMsgFlowTarget(FlowId)
            If vTarget.ResponderActive <> 4 Then  'If already completed no need to execute the following line
                With VFlow
                    ' A completed flow keeps Completed, and every other state becomes
                    ' AwaitingEndorsement.
                    If Not (.FlowStatus = CSWorkFlow.VFlow.Flow_Status.Completed) Then
                        .FlowStatus = CSWorkFlow.VFlow.Flow_Status.AwaitingEndorsement
                    Else
                        .FlowStatus = CSWorkFlow.VFlow.Flow_Status.Completed
                    End If
                    .Update()
                End With
                With vTarget
                    .ResponderActive = CSWorkFlow.VMsgFlowTarget.ResponderStatus.Seen
                    .Update()
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' ShowPlotDetails, ShowExtractDetails and ShowNOCDetails load fixed relative pages for the
    ''' current proposal, each with iVal 3.
    ''' </summary>
    Private Sub ShowPlotDetails()
        Try
            IframePlot.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        IframePlot.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotDetails.aspx?iProposalId=" & hidProposalID.Text & "&iVal=" & 3)
    End Sub
    Private Sub ShowExtractDetails()
        Try
            IframeExtract.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        IframeExtract.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotExtract.aspx?iProposalId=" & hidProposalID.Text & "&iVal=" & 3)
    End Sub
    Private Sub ShowBuildingDetails()
        Dim url As String
        Try
            IframeBuilding.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        ' The configured path or the fallback must end with the proposal-ID parameter name,
        ' because the ID is appended directly after it.
        url = getClientPath("AddProposal.aspx", 5, 2)
        If Trim(url) = "" Then
            url = "../BuildingDetailsSubmit.aspx?iProposalId="
        Else
            url = url
        End If
        IframeBuilding.Attributes.Add("src", url & hidProposalID.Text & "&iVal=" & 3)
    End Sub
    Private Sub ShowNOCDetails()
        Try
            IframeNoc.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        IframeNoc.Attributes.Add("src", "../../../BpamsClient/NOC/NocDetails.aspx?iProposalId=" & hidProposalID.Text & "&iVal=" & 3)
    End Sub
    ''' <summary>
    ''' The upload frame receives the message ID and the attachment count from the query string,
    ''' with iVal 0.
    ''' </summary>
    Private Sub ShowAttachmentDetails(ByVal iDWGStatus As Integer)
        Try
            ifrmAttachment.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        ifrmAttachment.Attributes.Add("src", "../AttachFile.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=0")
    End Sub
    ''' <summary>
    ''' Lists the message's .DWG drawings in the spread, one row per drawing in AttachedOn order.
    ''' Each row shows the file link, uploader and time, a hidden stored path and an optional
    ''' Reports link.
    ''' </summary>
    Private Sub fillAttachmentDetails(ByVal iDWGStatus As Integer)
        Dim objMsgDoc As New VMsgDocument
        Dim objExpert As New HRMS.Expert
        Dim fn As New fnCommon
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim iFileNo As Integer
        Try
            dt = VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
            If dt.Rows.Count > 0 Then
                ' The row count is stored in a hidden label, which client script can read.
                hidAttachedCnt.Text = dt.Rows.Count
                With fpAttachment.ActiveSheetView
                    .Rows.Count = dt.Rows.Count
                    .RowHeader.Columns(0).Resizable = False
                    Dim ifile_ID As Long
                    For iFileNo = 0 To .Rows.Count - 1
                        ' The download ID is the row index, not a database key. DownloadDwgAttach
                        ' re-runs the same query and indexes by hidFileNo, so both queries must
                        ' keep identical arguments and sort order.
                        ifile_ID = iFileNo
                        .Cells(iFileNo, 0).CellType = New ImageCellType("..\..\images\icons\txt.gif")
                        .Cells(iFileNo, 1).CellType = New HyperLinkCellType("javascript:Download(" & ifile_ID & ")", "", "_self")
                        .Cells(iFileNo, 1).Value = dt.Rows(iFileNo)("AttachedFileName")
                        .Cells(iFileNo, 2).Value = "Added By"
                        .Cells(iFileNo, 3).Value = " :"
                        ' One expert lookup per row. "$" in stored names is shown as a space.
                        objExpert = objExpert.GetExpertByID(CInt(dt.Rows(iFileNo)("AttachedBy")), "DataSource")
                        .Cells(iFileNo, 4).Value = Replace(objExpert.Name, "$", " ")
                        .Cells(iFileNo, 5).Value = "Date"
                        .Cells(iFileNo, 6).Value = " :"
                        .Cells(iFileNo, 7).Value = fn.convertdate(dt.Rows(iFileNo)("AttachedOn")) & " " & FormatDateTime(CDate(dt.Rows(iFileNo)("AttachedOn")), DateFormat.LongTime)
                        .Cells(iFileNo, 8).Value = dt.Rows(iFileNo)("Attachment")
                        ' Column 8 holds the stored attachment path and is hidden from view.
                        .Columns(8).Visible = False
                        If dt.Rows(iFileNo)("FolderName").ToString.Trim <> "" Then
                            ' Backslashes and single quotes are escaped for the JavaScript string.
                            ' For example, A\B's becomes A\\B\'s.
                            .Cells(iFileNo, 9).CellType = New HyperLinkCellType("javascript:Reports('" & dt.Rows(iFileNo)("FolderName").ToString.Replace("\", "\\").Replace("'", "\'") & "')", "", "_self")
                            .Cells(iFileNo, 9).Value = "Reports"
                        End If
                    Next

                    ' For the listed drawing statuses, only the first row is greyed and given the
                    ' check icon.
                    If iDWGStatus = 5 Or iDWGStatus = 7 Or iDWGStatus = 8 Or iDWGStatus = 11 Or iDWGStatus = 14 Then
                        .Rows(0).BackColor = Drawing.Color.LightGray
                        .Cells(0, 0).CellType = New ImageCellType("..\..\images\icons\check.gif")
                    End If
                End With

            End If

        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
        ' The height is fitted even when there were no rows or an error occurred.
        fnCommon.setExactSpreadHeight(fpAttachment, 0)
        objMsgDoc = Nothing
    End Sub
    ''' <summary>
    ''' Sets all three checklist controls to the same proposal, columns and styling. Column settings
    ''' from the query string override the defaults. The font size from configuration applies only
    ''' to the mandatory and optional lists.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String)
        DocumentChecklistMandatory.ProposalId = Val(iProposalId)
        DocumentChecklistOptional.ProposalId = Val(iProposalId)
        DocumentChecklistAll.ProposalId = Val(iProposalId)
        If sDocVisibleColumn = "" Then
            ' Default visible columns apply when the query string gives none.
            DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,9,11"
            DocumentChecklistOptional.VisibleColumn = "0,1,2,3,9,11"
            DocumentChecklistAll.VisibleColumn = "0,1,2,3,9,11"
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
        Dim sFontsize As String
        sFontsize = seConfigBPAMS.Config_Session.GetConfigValue("DocumentFont_Size").Trim
        If sFontsize <> "" Then
            DocumentChecklistMandatory.DocNameFont_Size = sFontsize
            DocumentChecklistOptional.DocNameFont_Size = sFontsize
        End If
        ' Casetype is set to the fixed process value, not to the case type argument.
        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistAll.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.cssClassGrid = "smallfont"
        DocumentChecklistOptional.cssClassGrid = "smallfont"
        DocumentChecklistAll.cssClassGrid = "smallfont"
    End Sub
    ''' <summary>
    ''' Client script sets hidFindDocIsMorO and hidDocAttachRowID before posting back. 1, 2 and 3
    ''' choose the mandatory, optional or full checklist; any other value downloads nothing.
    ''' </summary>
    Private Sub DocAttachedxyz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedxyz.Click
        Dim objdocList As New DocumentChecklist
        objdocList.ProposalId = CInt(Val(hidProposalID.Text))
        objdocList.DocAttachRowID = hidDocAttachRowID.Text

        Dim objBp As New B_ProjectDetails
        objBp.GetDetailById(B_ProjectDetails.enGetByID.ProposalByMessageId, MessageId, "TCDataSource")
        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistOptional.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistAll.Casetype = iDocumentProcessID
        DocumentChecklistAll.DocAttachRowID = hidDocAttachRowID.Text
        ' The label text is compared with an integer, so VB converts the text to a number first.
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
        ifrmFlow.Attributes.Add("src", "../../BPAMS.Common/CommonPages/flowPage.aspx?MessageId=" & MessageId)
    End Sub
    ''' <summary>
    ''' Adds one spread row for each flow of the message whose Remarks is not exactly a single
    ''' space. Each row shows the sender's name, designation, inward date as dd/MM/yyyy, and the
    ''' remark. An empty remark still gets a row.
    ''' </summary>
    Private Sub fillUserRemarks()

        Dim iRow As Integer
        Dim iFlow, i As Integer
        Dim fn As New fnCommon
        Dim objExpert As New Expert
        Dim objDesig As New Designation
        Dim ArrList As New ArrayList
        Dim strUserDesignation As String
        Dim VFlow As New VMsgFlow
        ArrList = VMsgFlow.GetFlowOfMessage(MessageId)
        If ArrList.Count > 0 Then
            For iFlow = 0 To ArrList.Count - 1
                VFlow = New VMsgFlow(CInt(ArrList.Item(iFlow).FlowId))
                If Not VFlow Is Nothing Then
                    With VFlow
                        If .Remarks <> " " Then
                            ' Inserting one row at the current count appends it at the end, so
                            ' iRow is the new row.
                            fpsUserRemarks.Rows.Add(fpsUserRemarks.Rows.Count, 1)
                            iRow = fpsUserRemarks.Rows.Count - 1
                            objExpert = New HRMS.Expert().GetExpertByID(.MsgFlowSrcId, "DataSource")
                            ' If no expert is found, only the remark cell of the row is filled.
                            If Not objExpert Is Nothing Then
                                strUserDesignation = ""
                                objDesig = New Designation().GetDesignationByID(objExpert.DesignationID)
                                If Not objDesig Is Nothing Then
                                    strUserDesignation = objDesig.DesignationName
                                End If
                                fpsUserRemarks.Cells(iRow, 0).Value = Replace(objExpert.Name, "$", " ")
                                fpsUserRemarks.Cells(iRow, 1).Value = ":"
                                fpsUserRemarks.Cells(iRow, 2).Value = "(" & strUserDesignation & ")"
                                fpsUserRemarks.Cells(iRow, 3).Value = "-"
                                fpsUserRemarks.Cells(iRow, 4).Value = Format(.InwardDate, "dd/MM/yyyy")

                            End If
                            fpsUserRemarks.Cells(iRow, 5).Value = .Remarks
                        End If
                    End With
                End If
            Next
        End If
        ' With no rows the spread is hidden and a message is shown.
        If fpsUserRemarks.Rows.Count < 1 Then
            lblRemarks.Text = "No User Remarks"
            fpsUserRemarks.Visible = False
        End If
        ' Columns 6 to 8 exist in the spread layout but are hidden here.
        fpsUserRemarks.Columns(6).Visible = False
        fpsUserRemarks.Columns(7).Visible = False
        fpsUserRemarks.Columns(8).Visible = False
        fnCommon.setExactSpreadHeight(fpsUserRemarks, 0)
        fn = Nothing
        objExpert = Nothing
        objDesig = Nothing
        VFlow = Nothing
    End Sub
    ''' <summary>
    ''' Shows the proposal's status history, ordered by submission count. The drawing, document and
    ''' site statuses are turned into text by the three status functions.
    ''' </summary>
    Private Sub fillRejectionRemarks(ByVal sProposalID As Integer)
        fnCommon.InitSpreadHeaders(FpRejectionRemarks.ActiveSheetView)
        Dim dt As New DataTable
        Dim r1, r As Integer
        Dim Status As New BP_Proposal_StatusHistory
        dt = Status.GetProposalStatusHistory(sProposalID, 0, "", "", "", -1, -1, " submissioncount ", False).Tables(0)
        With FpRejectionRemarks
            If dt.Rows.Count > 0 Then

                For r1 = 0 To dt.Rows.Count - 1
                    FpRejectionRemarks.Rows.Add(FpRejectionRemarks.Rows.Count, 1)
                    r = FpRejectionRemarks.Rows.Count - 1
                    ' Data row r is the index of the new spread row. It lines up with r1 only
                    ' while the spread starts this loop with no rows.
                    .Cells(r, 0).Value = (dt.Rows(r)("Name").ToString.Replace("$", " "))
                    .Cells(r, 1).Value = Drawingstatusvalue((dt.Rows(r)("DwgSubStatus")))
                    .Cells(r, 2).Value = dt.Rows(r)("DwgRemarks")
                    .Cells(r, 3).Value = DocStatus((dt.Rows(r)("DocSubStatus")))
                    .Cells(r, 4).Value = dt.Rows(r)("DocRemarks")
                    .Cells(r, 5).Value = SiteStatus(dt.Rows(r)("SiteSubStatus"))
                    .Cells(r, 6).Value = dt.Rows(r)("SiteVisitRemarks")
                    .Cells(r, 7).Value = dt.Rows(r)("OtherRemarks")

                Next
                ' lblRRemarks is hidden when there is history and used for the empty message when
                ' there is none.
                lblRRemarks.Visible = False

            Else
                lblRRemarks.Text = "No Rejection Remarks"
                FpRejectionRemarks.Visible = False
            End If
        End With
        fnCommon.setExactSpreadHeight(FpRejectionRemarks, 0)
        Status = Nothing
    End Sub


    ''' <summary>
    ''' The string status is matched against enum values, so stored text such as a number is
    ''' compared numerically. Only failure states get text; every other known or unknown value maps
    ''' to "-".
    ''' </summary>
    Public Function Drawingstatusvalue(ByVal sDrawingStatus As String) As String

        Select Case sDrawingStatus
            Case (BP_Proposal_Status.enDrawingSubStatus.AttachmentNotDone)
                sDrawingStatus = "Drawing Not Attached"
            Case (BP_Proposal_Status.enDrawingSubStatus.AttachmentDone)
                sDrawingStatus = "-"
            Case (BP_Proposal_Status.enDrawingSubStatus.VerificationDone)
                sDrawingStatus = "-"
            Case (BP_Proposal_Status.enDrawingSubStatus.VerificationNotInformat)
                sDrawingStatus = "Drawing Not Informat"
            Case (BP_Proposal_Status.enDrawingSubStatus.VerificationInformat)
                sDrawingStatus = "-"
            Case (BP_Proposal_Status.enDrawingSubStatus.ScrunitySuccess)
                sDrawingStatus = "-"
            Case (BP_Proposal_Status.enDrawingSubStatus.ScrunityFailed)
                sDrawingStatus = "Drawing Rejected"
            Case (BP_Proposal_Status.enDrawingSubStatus.NotAcceptableinRule)
                sDrawingStatus = "-"
            Case (BP_Proposal_Status.enDrawingSubStatus.AcceptableInRule)
                sDrawingStatus = "-"
            Case (BP_Proposal_Status.enDrawingSubStatus.ConversionNotDone)
                sDrawingStatus = "Conversion CanNot Done"
            Case (BP_Proposal_Status.enDrawingSubStatus.ConversionDone)
                sDrawingStatus = "Scrutiny CanNot Done"
            Case (BP_Proposal_Status.enDrawingSubStatus.FeeScrutinysuccess)
                sDrawingStatus = "-"
            Case (BP_Proposal_Status.enDrawingSubStatus.FailedinRule)
                sDrawingStatus = "Failed In Rules"
            Case (BP_Proposal_Status.enDrawingSubStatus.PassedInRules)
                sDrawingStatus = "-"
            Case Else
                sDrawingStatus = "-"
        End Select

        Return sDrawingStatus
    End Function
    ''' <summary>
    ''' Only the not-received and verify-failed states produce text; all other values show "-".
    ''' </summary>
    Private Function DocStatus(ByVal sDocStatus As String) As String
        Select Case sDocStatus
            Case (BP_Proposal_Status.enDocSubStatus.DocumentNoRecieved)
                sDocStatus = "Document Not Recieve"
            Case (BP_Proposal_Status.enDocSubStatus.DocumentRecevied)
                sDocStatus = "-"
            Case (BP_Proposal_Status.enDocSubStatus.DocumentVerifyFailed)
                sDocStatus = "Document Not Valid"
            Case (BP_Proposal_Status.enDocSubStatus.DocumentVerifysuccess)
                sDocStatus = "-"

            Case Else
                sDocStatus = "-"
        End Select

        Return sDocStatus
    End Function
    ''' <summary>
    ''' Only a rejected site visit produces text; everything else shows "-".
    ''' </summary>
    Private Function SiteStatus(ByVal sSiteStatus As String) As String
        Select Case sSiteStatus
            Case (BP_Proposal_Status.enSiteSubStatus.SiteVisitNotRequired)
                sSiteStatus = "-"
            Case (BP_Proposal_Status.enSiteSubStatus.SitevisitRejected)
                sSiteStatus = "Sitevisit Rejected"
            Case (BP_Proposal_Status.enSiteSubStatus.SitevisitSuccess)
                sSiteStatus = "-"

            Case Else
                sSiteStatus = "-"
        End Select
        Return sSiteStatus
    End Function


    ''' <summary>
    ''' Fills the challan grid: one row per challan with print link, number, receipt number, paid
    ''' state and amount. Only challans in Generated status are listed.
    ''' </summary>
    Private Sub fillPaymentDetails()
        Dim rowCount, i As Integer
        Dim sChallanType, sPaymentStatus As String
        Dim sChallanStatus As String
        Dim objChallan As New B_ProposalChallans
        Dim fn As New fnCommon
        Dim ds As New DataSet
        ' The architect designation sees challans of every type (-1), while other designations see
        ' only the no-dues challan type.
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Designation) = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Then
            ds = objChallan.GetChallanRecordByProposalId(hidProposalID.Text, -1, -1, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Generated, "", System.Windows.Forms.SortOrder.Ascending, -1, "-1", "", "-1", "-1", False, "")
        Else
            ds = objChallan.GetChallanRecordByProposalId(hidProposalID.Text, -1, clsEnums.enChallanType.NoDuesCase, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Generated, "", System.Windows.Forms.SortOrder.Ascending, -1, "-1", "", "-1", "-1", False, "")
        End If
        With fpChallanInformation
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    .Rows.Count = ds.Tables(0).Rows.Count
                    For rowCount = 0 To ds.Tables(0).Rows.Count - 1
                        ' The row Tag holds ChallanID, which both print links and the receipt
                        ' lookup use.
                        .Rows(rowCount).Tag = ds.Tables(0).Rows(rowCount)("ChallanID")
                        sChallanType = ds.Tables(0).Rows(rowCount)("ChallanType")
                        sPaymentStatus = Trim(ds.Tables(0).Rows(rowCount)("PaymentStatus"))
                        .Cells(rowCount, 0).CellType = New HyperLinkCellType("javascript:ShowDetails(" & .Rows(rowCount).Tag & "," & hidProposalID.Text & ")", config_session.ImagePath & "..\images\icons\print.gif", """_self""")
                        ' A blank challan number is shown as "-".
                        .Cells(rowCount, 1).Text = IIf(ds.Tables(0).Rows(rowCount)("ChallanNo").trim().length = 0, "-", ds.Tables(0).Rows(rowCount)("ChallanNo"))
                        ' PaymentStatus text is compared with 0 numerically, so "0" means unpaid
                        ' and, for example, "1" means paid.
                        If sPaymentStatus <> 0 Then
                            .Cells(rowCount, 3).Text = "paid"
                            .Cells(rowCount, 5).CellType = New HyperLinkCellType("javascript:ShowReceiptDetails(" & .Rows(rowCount).Tag & "," & hidProposalID.Text & ")", config_session.ImagePath & "..\images\icons\print.gif", """_self""")
                            Dim objReceipt As New B_ProposalChallanReceipt
                            Dim ds1 As New DataSet
                            ' The receipt number comes from the first reconciliation row. If there
                            ' is none, the cell stays empty.
                            ds1 = objReceipt.getReconcilationChallanByID(.Rows(rowCount).Tag, -1)
                            If ds1.Tables(0).Rows.Count > 0 Then
                                .Cells(rowCount, 2).Text = ds1.Tables(0).Rows(0)("ReceiptNo")
                            End If
                        Else
                            .Cells(rowCount, 3).Text = "Unpaid"
                        End If
                        .Cells(rowCount, 4).Text = ds.Tables(0).Rows(rowCount)("TotalAmountByAuthority")
                    Next
                End If
            End If
        End With
        objChallan = Nothing
    End Sub
    ''' <summary>
    ''' Serves the drawing in row hidFileNo of the same drawing query used by fillAttachmentDetails.
    ''' It takes the part of the stored path after "\Doc\DocDepo\" and tries candidate locations
    ''' under the upload root.
    ''' </summary>
    Private Sub DownloadDwgAttach()

        Dim strPath, strFilepath, strFilename, sPath2, strSourceFilePath As String
        Dim objMsgDoc As New VMsgDocument
        Dim iIndex As Integer

        Dim dt As New DataTable
        strFilepath = getFilePath(CInt(hidProposalID.Text))

        dt = VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
        If dt.Rows.Count > 0 Then
            iIndex = CInt(hidFileNo.Text)
            strPath = dt.Rows(iIndex)("Attachment")
        End If
        sPath2 = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath
        Dim Arrpath() As String
        Dim strfinanPath As String
        Arrpath = Split(strPath, "\Doc\DocDepo\")
        ' A stored path without the "\Doc\DocDepo\" marker splits into one piece and reports that
        ' the file does not exist.
        If Arrpath.Length > 1 Then
            strfinanPath = Arrpath(1)
            strFilename = strFilepath & "\" & strfinanPath
            strSourceFilePath = sPath2 & strFilepath & "\Drawings\" & strfinanPath
            strPath = sPath2 & strFilename
            Dim strNewPath As String
            strNewPath = strPath
            ' Candidates are tried in order. For stored path X\Doc\DocDepo\a\b.dwg, proposal
            ' folder F and root R, they are R+F\<AttachedFileName>, R+F\a\b.dwg,
            ' R+F\Drawings\a\b.dwg, and finally R+X\Doc\DocDepo\a\b.dwg.
            If System.IO.File.Exists(sPath2 & strFilepath & "\" & dt.Rows(iIndex)("AttachedFileName")) Then
                strNewPath = sPath2 & strFilepath & "\" & dt.Rows(iIndex)("AttachedFileName")
            ElseIf System.IO.File.Exists(strPath) Then
                strNewPath = strPath
            ElseIf System.IO.File.Exists(strSourceFilePath) Then
                strNewPath = sPath2 & strFilepath & "\Drawings\" & strfinanPath
            Else
                strNewPath = sPath2 & dt.Rows(iIndex)("Attachment")
            End If
            Dim fl As New IO.FileInfo(strNewPath)
            Dim strFileName1 As Object = dt.Rows(iIndex)("AttachedFileName")
            ' The file is sent only if it exists and its resolved full path lies inside the upload
            ' root.
            If fl.Exists AndAlso IsPathUnderFolder(sPath2, fl.FullName) Then
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" + strFileName1)
                Response.AddHeader("Content-Length", fl.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(fl.FullName)
                ' Response.End stops page processing after the file bytes, so no page HTML follows
                ' them.
                Response.End()

            Else
                lblerror.Text = "File Does not Exist!"

            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If
        objMsgDoc = Nothing
    End Sub
    ''' <summary>
    ''' Resolves both paths with GetFullPath and checks the prefix, ignoring case. A separator is
    ''' appended to the root so that C:\Up does not match C:\Upload2\x. An empty base means the
    ''' current directory, and any exception, such as invalid characters, gives False.
    ''' </summary>
    Private Function IsPathUnderFolder(ByVal sBase As String, ByVal sPath As String) As Boolean
        Try
            Dim sRoot As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(sBase), ".", sBase))
            If Not sRoot.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                sRoot &= System.IO.Path.DirectorySeparatorChar
            End If
            Dim sFull As String = System.IO.Path.GetFullPath(sPath)
            Return sFull.StartsWith(sRoot, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attached.Click
        DownloadDwgAttach()
    End Sub
    ''' <summary>
    ''' Marks the documents as received, with the date from hidDate plus the current short time. The
    ''' drawing and site statuses are written back unchanged. The controls are then switched to
    ''' their received state and refreshed through DocumentDetails.
    ''' </summary>
    Protected Sub btnConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfirm.Click
        Try
            Dim strTime As String
            strTime = Now.ToShortTimeString.ToString

            Dim objStatus As New BP_Proposal_Status
            objStatus.GetByProcessID(hidProposalID.Text, "TCDataSource")

            objStatus.ProposalID = hidProposalID.Text
            objStatus.DocSubStatus = BP_Proposal_Status.enDocSubStatus.DocumentRecevied
            objStatus.DocReceiveDate = fnCommon.convertdate(hidDate.Value) & " " & strTime
            ' The drawing and site statuses just loaded are assigned back to themselves before
            ' Update.
            objStatus.DwgSubStatus = objStatus.DwgSubStatus
            objStatus.SiteSubStatus = objStatus.SiteSubStatus
            objStatus.Update()

            btnConfirm.Visible = False
            txtProposalRecDate.Text = fnCommon.convertdate(objStatus.DocReceiveDate)
            hidDate.Value = fnCommon.convertdate(objStatus.DocReceiveDate)
            rblFileReceived.Visible = False
            lblDate.Text = fnCommon.convertdate(objStatus.DocReceiveDate)
            lblDate.Visible = True
            lblerror.Text = "Documents Recieved!"
            btnSave1.Visible = True
            btnConfirmFile.Visible = False
            DocumentDetails()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills hidden fields that client script uses: proposal date, today's date, and
    ''' hidFileNotReceived, which is 1 while documents are not received. Once they are received, the
    ''' receipt date is shown and the receive controls are hidden.
    ''' </summary>
    Private Sub DocumentDetails()
        Dim objp As New B_ProjectDetails
        Dim OBjStat As BP_Proposal_Status
        Dim dtCurrentTime As DateTime
        objp.GetDetailById(B_ProjectDetails.enGetByID.ProposalByMessageId, MessageId, "TCDataSource")
        dtCurrentTime = Today.Date
        ' Round-trips the ID through CInt, so surrounding spaces are dropped. Empty text raises an
        ' error.
        hidProposalID.Text = CInt(hidProposalID.Text)
        hidProposalDate.Value = fnCommon.convertdate(objp.ProposalDate)
        hidTodaydate.Value = fnCommon.convertdate(Today.Date)
        OBjStat = New BP_Proposal_Status
        OBjStat.GetByProcessID(hidProposalID.Text, "TCDataSource")
        hidFileNotReceived.Value = 0
        If OBjStat.DocSubStatus = BP_Proposal_Status.enDocSubStatus.DocumentNoRecieved Then
            hidFileNotReceived.Value = 1
            lblDate.Visible = False
        Else
            btnConfirmFile.Visible = False
            txtProposalRecDate.Text = fnCommon.convertdate(OBjStat.DocReceiveDate)
            hidDate.Value = fnCommon.convertdate(OBjStat.DocReceiveDate)
            rblFileReceived.Visible = False
            lblDate.Text = fnCommon.convertdate(OBjStat.DocReceiveDate)
            lblDate.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Refuses to save the checklist until hard copies are recorded as received.
    ''' </summary>
    Private Sub Save_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Save.Click
        Try
            Dim objStatus As New BP_Proposal_Status
            objStatus.GetByProcessID(hidProposalID.Text, "TCDataSource")
            If objStatus.DocSubStatus = BP_Proposal_Status.enDocSubStatus.DocumentNoRecieved Then
                lblerror.Text = "Please Recieved Hard copies." ' Hard copies have to be submitted by applicant.
            Else
                savedocumentlist(hidCaseType.Value, hidProposalID.Text)
                lblerror.Text = "Documents Updated!"
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Only the mandatory and optional checklists are saved; the full list is not.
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
    ''' Makes the applicant, as an expert, the owner of the proposal's message. It then records the
    ''' current user's designation on the message, saves any newly uploaded drawings and creates the
    ''' proposal's folder path.
    ''' </summary>
    Protected Sub btnSaveDwg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveDwg.Click
        Try
            Dim objProposal As New B_ProjectDetails
            Dim objMsgDocument As New VMsgDocument
            Dim ArrMsgAttachList As New ArrayList
            Dim objAttachment As New Attachment
            objProposal.GetDetailById(B_ProjectDetails.enGetByID.DetailByProposalId, hidProposalID.Text, "TCDataSource")
            objMsgDocument = objMsgDocument.GetDocumentById(objProposal.DocId, 0)

            'Update the owner of the message
            With objMsgDocument
                .MsgSrcClsId = VCommon.ClassType.Expert
                .MsgSrcId = objProposal.ApplicantId
                .MessageManagementChanged = True
                .Update()
            End With

            Dim iMessage As New Message
            iMessage.CurrentDesignationID = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Designation)
            iMessage.UpdateCurrentDesignationID(CLng(objProposal.DocId))
            iMessage = Nothing

            objMsgDocument.MsgSrcClsId = VCommon.ClassType.Expert


            SaveAttachment(objAttachment, objMsgDocument, ArrMsgAttachList)
            CreateFolderPath(objProposal.DocId, objProposal.FolderPath)

        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' The hidden fields carry "$$$"-separated lists of file names, paths and attachment IDs. Only
    ''' entries with ID "0" and a name and path longer than two characters become new attachments.
    ''' hidAttachId needs at least as many entries as there are names.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As Attachment, ByVal objMsgDocument As VMsgDocument, ByVal ArrMsgAttachList As ArrayList)
        Dim ArrAttach() As String
        Dim vVal, iTotalAttach, i As Integer
        Dim ArrFileName() As String
        Dim ArrFilePath() As String
        Dim ArrFilenodoc() As String
        Dim objFile As System.IO.FileInfo
        Dim iAttachOrder As Integer
        If ival = 1 Then
            iAttachOrder = 0
        Else
            ' Numbering continues from the document's last order. For example, last order 3 with
            ' two new files gives orders 4 and 5, and LastAttachOrder becomes 5.
            iAttachOrder = objMsgDocument.LastAttachOrder
        End If
        ArrFileName = Split(hidAllName.Text, "$$$")
        ArrFilePath = Split(hidAllPath.Text, "$$$")
        ArrFilenodoc = Split(hidAttachId.Value, "$$$")
        If ArrFileName.Length > 0 And ArrFilePath.Length > 0 Then
            ' When the name and path lists differ in length, nothing is saved.
            If ArrFileName.Length = ArrFilePath.Length Then
                For i = 0 To ArrFileName.Length - 1
                    If ArrFileName(i).ToString.Length > 2 And ArrFilePath(i).ToString.Length > 2 Then
                        If ArrFilenodoc(i).ToString.Trim = "0" Then
                            objAttachment = New CSMsgFLow.Attachment
                            objAttachment.AttachedFileName = ArrFileName(i)
                            objAttachment.Attachment = ArrFilePath(i)
                            objAttachment.AttachedBy = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.VUserID)
                            objAttachment.AttachedOn = Now()
                            ' FileInfo is built only to read the extension from the file name.
                            objFile = New IO.FileInfo(ArrFileName(i))
                            objAttachment.Extension = objFile.Extension
                            objAttachment.AttachOrder = (iAttachOrder + 1)
                            iAttachOrder += 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next
                ' Update runs whenever the lists match, even when no new attachment was added.
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = iAttachOrder
                objMsgDocument.Update()
            End If
        End If
    End Sub
End Class
