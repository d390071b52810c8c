''' <summary>
''' Builds the proposal extension page from query-string values: iVal 1 is new-file mode and iVal 2
''' is view/edit mode, and the remaining properties carry message, flow and document-tab settings.
''' Page_Load reads the user's designation, department and person id from session on every request,
''' and on first load only it looks up project details by MessageId, keeps the proposal id in hidden
''' fields, configures the mandatory and optional document checklists and the toolbar, and builds
''' the client paths. Later postbacks rely on those hidden fields rather than page fields, because
''' fields such as iDocumentProcessID are set again by Page_Load before any click handler runs.
''' Click handlers stream a stored file to the browser, hand a checklist download to one of the
''' checklist controls, or save through saveAll, which updates the message document, saves both
''' checklists and then either redirects or runs a client script.
''' </summary>
Public Class CreateProposalCCExtension
    Inherits System.Web.UI.Page
    Private iDepartmentID As Integer
    Private iDesignationID As Integer
    Private iDocumentProcessID As Integer
    Private iCount As Integer
    Private iSessionID As Long

    ''' <summary>
    ''' Query-string text is converted implicitly to Integer, so a missing key becomes 0 and
    ''' non-numeric text throws; the other Integer properties below behave the same except
    ''' iAttachCount.
    ''' </summary>
    Public ReadOnly Property iVal() As Integer
        Get
            Return Request.QueryString("iVal")
        End Get
    End Property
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
    Public ReadOnly Property Mode() As Integer
        Get
            Return Request.QueryString("mode")
        End Get
    End Property
    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property
    ''' <summary>
    ''' Val keeps leading digits and ignores the rest, so "3abc" gives 3 and non-numeric text gives
    ''' 0 instead of throwing.
    ''' </summary>
    Public ReadOnly Property iAttachCount() As Integer
        Get
            Return (Val(Request.QueryString("iAttachCount")))
        End Get
    End Property
    Public ReadOnly Property iMsgSubTypeID() As Integer
        Get
            Return (Request.QueryString("iMsgSubTypeID"))
        End Get
    End Property

    ''' <summary>
    ''' ManDoc and OptDoc default to "Yes" and AllDoc defaults to "No" only when the key is absent;
    ''' an empty value is returned as it is.
    ''' </summary>
    Public ReadOnly Property ManDoc() As String
        Get
            If Request.QueryString("ManDoc") Is Nothing Then Return "Yes"

            Return Request.QueryString("ManDoc")
        End Get
    End Property
    Public ReadOnly Property OptDoc() As String
        Get
            If Request.QueryString("OptDoc") Is Nothing Then Return "Yes"

            Return Request.QueryString("OptDoc")
        End Get
    End Property
    Public ReadOnly Property AllDoc() As String
        Get
            If Request.QueryString("AllDoc") Is Nothing Then Return "No"

            Return Request.QueryString("AllDoc")
        End Get
    End Property
    ''' <summary>
    ''' Both checklist controls are set up in parallel with the same proposal id, case type and row
    ''' id, and differ only in which list they hold.
    ''' </summary>
    Protected WithEvents DocumentChecklistMandatory As DocumentChecklist
    Protected WithEvents DocumentChecklistOptional As DocumentChecklist
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Page, "")
            Me.SeTb1.ImagePath = seConfigBPAMS.Config_Session.ImagePath() + "/icons"
            Me.seTB2.ImagePath = seConfigBPAMS.Config_Session.ImagePath() + "/icons"
            ' The error text comes from the query string, so it is HTML-encoded to show it
            ' literally rather than as markup.
            If Trim(sError) <> "" Then
                lblerror.Text = Server.HtmlEncode(sError)
            Else
                lblerror.Text = ""
            End If
            hidCleintProposalPath.Text = BPAMSCommon.getClientPath("Extension", 23, 1)
            ' Example: with iVal=2, iId=15, mode=1, FlowId=3 and iMsgSubTypeID=7, the suffix
            ' becomes "?iVal=2&iId=15&mode=1&FlowId=3&iMsgSubTypeID=7". New mode carries only iVal
            ' and the subtype.
            If iVal = 1 Then
                hidCleintProposalPath.Text = hidCleintProposalPath.Text & "?iVal=" & iVal & "&iMsgSubTypeID=" & iMsgSubTypeID
            Else
                hidCleintProposalPath.Text = hidCleintProposalPath.Text & "?iVal=" & iVal & "&iId=" & MessageId & "&mode=" & Mode & "&FlowId=" & FlowId & "&iMsgSubTypeID=" & iMsgSubTypeID
            End If

            ' This is set on every request, outside the IsPostBack block, so the click handlers
            ' and savedocumentlist see it when they assign the checklists' Casetype.
            iDocumentProcessID = 400 ''REGULAR PROPOSAL
            hidiVal.Value = iVal
            Dim prodll As New HRMS.Expert
            hidTodaydate.Text = fnCommon.convertdate(Today.Date)
            ''for document check list
            iDesignationID = CInt(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.nUserDesigId))
            hidDesgId.Value = iDesignationID
            ' For the configured architect designation the department is fixed at 1. Every other
            ' designation takes its department from session.
            If iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) Then
                iDepartmentID = 1
            Else
                ''for incomplete proposal
                iDepartmentID = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.nUserDepartmentId)
            End If
            iSessionID = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.nUserPersonid)
            ''end 16/2/2010 for incomplete proposal

            If Not IsPostBack Then
                If Mode() = 1 Then
                    ' The hidden field stores the text "True" or "False", not a Boolean.
                    hidIsArchitectValid.Text = True
                Else
                    hidIsArchitectValid.Text = False
                End If
                Dim objCommon As New fnCommon

                Dim objBP_ProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails
                ' MessageId is used as the project detail id. When no positive ProposalId is
                ' found, hidProposalId and hidDwgStatus keep their markup values.
                objBP_ProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectDetailId, MessageId, "TCDataSource")
                If Not objBP_ProjectDetails Is Nothing Then
                    If objBP_ProjectDetails.ProposalId > 0 Then
                        Dim objDwgStatus As New RALNETEC.BPAMS.BP_Proposal_Status
                        objDwgStatus.GetByProcessID(objBP_ProjectDetails.ProposalId, "TCDataSource")
                        If Not objDwgStatus Is Nothing Then
                            hidDwgStatus.Value = objDwgStatus.DwgSubStatus
                        End If
                        ' The proposal id stays in session only for the rest of this first load;
                        ' it is cleared to an empty string once hidCleintPath has been built.
                        seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.nProposalId) = objBP_ProjectDetails.ProposalId
                        hidProposalId.Value = objBP_ProjectDetails.ProposalId
                    End If
                End If
                Dim iPersonID As Long
                ''if applicant is logged in then show his id 
                If iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) _
                       Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer")) _
                       Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("FirmDesgID")) _
                       Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineerID")) Then
                    If iVal = 1 Then
                        iPersonID = iSessionID
                    ElseIf iVal = 2 Then
                        iPersonID = objBP_ProjectDetails.ApplicantId
                    End If

                End If
                If iVal = 2 Then
                    'call to for old file or view file (edit mode)
                    fillDocumentCheck(hidProposalId.Value, objBP_ProjectDetails.CaseType)
                    ' In view mode both checklists are limited to the listed column indexes; new
                    ' mode keeps the controls' own column settings.
                    DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,8,9,10"
                    DocumentChecklistOptional.VisibleColumn = "0,1,2,3,8,9,10"
                Else 'call for new file mode
                    fillDocumentCheck(hidProposalId.Value, 1)
                End If 'added for document check list

                SetToolbarOptionsAccToDesig()

                getIframeSrc()

                ' saveAll reuses this path in update mode to redirect back to the view page.
                hidCleintPath.Text = "ViewProposalCCExtension.aspx?mode=" & Mode() & "&iID=" & CStr(MessageId()) & "&FlowId=" & CStr(FlowId) & "&DrawingState=" & hidDwgStatus.Value & "&iBack=0&ManDoc=" & ManDoc & "&OptDoc=" & OptDoc & "&AllDoc=" & AllDoc
                seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.nProposalId) = ""

                'Code to hide ManDoc or OptDoc Tab if QueryString OptDoc or ManDoc is No
                If ManDoc.Trim.ToLower = "no" Then
                    pnlManDoc.Visible = False
                End If

                If OptDoc.Trim.ToLower = "no" Then
                    pnlOptDoc.Visible = False
                End If

            End If
        Catch ex As Exception
            ' Any failure during load is shown as the exception's message.
            lblerror.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Toolbar visibility depends only on iVal. Values other than 1 and 2 leave the markup defaults
    ''' in place.
    ''' </summary>
    Public Function SetToolbarOptionsAccToDesig()
        'if submit mode

        If iVal = 1 Then
            Me.SeTb1.Items(0).Visible = True
            Me.SeTb1.Items(1).Visible = False
            Me.seTB2.Items(1).Visible = False

        ElseIf iVal = 2 Then 'View mode 

            Me.SeTb1.Items(0).Visible = True
            Me.SeTb1.Items(1).Visible = True
        End If

    End Function

    Private Sub getIframeSrc()

    End Sub

    ''' <summary>
    ''' Both modes build the same frame URL. For example, MessageId 15 and iAttachCount 2 give
    ''' "../AttachFile.aspx?iMessageId=15&amp;iAttachCount=2&amp;iVal=0".
    ''' </summary>
    Private Sub fillAttachmentDetails()
        'existing attachement list
        Try
            ' Removing the attribute is wrapped so that a failure here still lets a fresh src be
            ' added.
            ifrmAttachment.Attributes.Remove("src")
        Catch ex As Exception

        End Try

        If iVal = 2 Then
            ifrmAttachment.Attributes.Add("src", "../AttachFile.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=0")
        ElseIf iVal = 1 Then
            ifrmAttachment.Attributes.Add("src", "../AttachFile.aspx?iMessageId=" & MessageId & "&iAttachCount=" & iAttachCount & "&iVal=0")
        End If

    End Sub

    ''' <summary>
    ''' Serves one approved drawing, picked by using hidFileNo as a row index into the table
    ''' returned by GetApprovedDrawing for this message.
    ''' </summary>
    Protected Sub Attached_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objDocument As New CSMsgFLow.VMsgDocument
        Dim objDwg As New RALNETEC.BPAMS.B_ProjectDetails
        objDwg.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectDetailId, MessageId, "TCDataSource")
        Dim FolderPath As String
        Dim PhysicalFolderPath As String, ApprovedFilePath As String
        Dim iFileNo As Integer

        Dim FileName As String, AttachOrder As String
        Dim FileNameSplitter As String()
        Dim migFileName As String, OldFilePath As String
        Dim dtApproved As New DataTable
        Dim ActualPhysicalPath As String
        'search in new method first

        If Not objDwg Is Nothing Then
            FolderPath = "Proposal\" + objDwg.FolderPath
        End If
        objDwg = Nothing
        dtApproved = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, "").Tables(0)

        If dtApproved.Rows.Count > 0 Then
            iFileNo = hidFileNo.Value
            migFileName = dtApproved.Rows(iFileNo).Item("Attachment")
        End If
        OldFilePath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath

        ' The part after "\Doc\DocDepo\" is taken as the stored file part. For example,
        ' "X\Doc\DocDepo\12_a.pdf" gives AttachOrder "12_a.pdf". Without the marker the split has
        ' one element and the error message is shown.
        FileNameSplitter = Split(migFileName, "\Doc\DocDepo\")
        If FileNameSplitter.Length > 1 Then
            AttachOrder = FileNameSplitter(1)
            PhysicalFolderPath = FolderPath & "\" & AttachOrder
            Dim ActualPhysicalPath2 As String
            ActualPhysicalPath2 = OldFilePath & FolderPath & "\Drawings\" & AttachOrder

            ActualPhysicalPath = OldFilePath + PhysicalFolderPath

            ApprovedFilePath = ActualPhysicalPath
            ' Candidate paths are tried in this order: upload root, project folder and
            ' AttachedFileName; then project folder plus AttachOrder; then the Drawings subfolder;
            ' then the raw Attachment value under the upload root. The first path that exists
            ' wins, and the last fallback is checked again at FileDetails.Exists.
            If System.IO.File.Exists(OldFilePath & FolderPath & "\" & dtApproved.Rows(iFileNo).Item("AttachedFileName")) Then
                ApprovedFilePath = OldFilePath & FolderPath & "\" & dtApproved.Rows(iFileNo).Item("AttachedFileName")
            ElseIf System.IO.File.Exists(ActualPhysicalPath) Then
                ApprovedFilePath = ActualPhysicalPath
            ElseIf System.IO.File.Exists(ActualPhysicalPath2) Then
                ApprovedFilePath = OldFilePath & FolderPath & "\Drawings\" & AttachOrder
            Else 'migrated path
                ApprovedFilePath = OldFilePath & dtApproved.Rows(iFileNo).Item("Attachment")
            End If

            Dim FileDetails As New System.IO.FileInfo(ApprovedFilePath)
            Dim fileName2 As Object
            fileName2 = dtApproved.Rows(iFileNo).Item("AttachedFileName")
            If FileDetails.Exists Then
                Response.Clear()
                ' The download name is the stored AttachedFileName, not the name on disk.
                Response.AddHeader("Content-Disposition", "attachment; filename=" + fileName2)
                Response.AddHeader("Content-Length", FileDetails.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(FileDetails.FullName)
                ' Response.End stops page processing here, so nothing after the file bytes is
                ' rendered.
                Response.End()
            Else
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If
        objDocument = Nothing
        objDwg = Nothing
    End Sub

    ''' <summary>
    ''' Streams the file whose path below the upload root is held in hidDocAttachFilePath. When a
    ''' person name is available, it also copies the file into that user's DownLoad folder, dropping
    ''' the leading prefix of the name.
    ''' </summary>
    Protected Sub DocAttached_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim iFileNumber As Integer, FilePath As String, iMode As String

        Dim fileToDown As String, strDestPath As String, FinalPath As String, strFileName As String, FileExist As Boolean
        Dim APATH As String, FileSizeInKb As Double
        Dim oProposal As CSMsgFLow.VMsgDocument
        Dim objFnCommon As New fnCommon

        Dim objFile As New HRMS.Expert
        Dim objFs As Object = CreateObject("Scripting.FileSystemObject")
        Dim Source As String
        oProposal = New CSMsgFLow.VMsgDocument
        Dim arrMSg As New System.Collections.ArrayList
        oProposal = oProposal.GetDocumentById(MessageId, 0)
        objFile = objFile.GetExpertByID(iSessionID, "DataSource")
        Dim DownloadSource As String, DownloadDirectory As String
        Dim DownloadFile As String
        Dim DotIndex As String
        Dim ActualFileName As String, DownLoadFolder As String
        DownLoadFolder = "Doc\DocDepo"
        ' "$" is stripped from the person's name because the name becomes a folder name below.
        Dim PersonName = Replace(objFile.Name, "$", "")
        'Downloading from New Const Part
        Dim allDocPath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath()
        DownloadFile = hidDocAttachFilePath.Text
        fileToDown = allDocPath & DownloadFile
        If objFs.FileExists(fileToDown) Then
            Dim FileDet As Object = objFs.GetFile(fileToDown)
            FileSizeInKb = FileDet.Size
            If FileSizeInKb > 0 Then
                If PersonName <> "" Then
                    If objFs.FolderExists(allDocPath & "DownLoad\" & PersonName) Then
                        ' Any existing folder for this user is deleted with its contents, so it
                        ' holds only the latest download.
                        objFs.DeleteFolder(allDocPath & "DownLoad\" & PersonName, True)
                    End If
                    DownloadDirectory = allDocPath & "DownLoad\" & PersonName
                    objFs.CreateFolder(DownloadDirectory)
                    ' The name is cut after the first underscore in the whole relative path. For
                    ' example, "Proposal\9\12_plan.pdf" has "_" at position 14, so Mid from 15
                    ' gives "plan.pdf".
                    DotIndex = InStr(1, DownloadFile, "_")
                    If DotIndex > 0 Then
                        ActualFileName = Mid(DownloadFile, DotIndex + 1)
                        FinalPath = allDocPath & "DownLoad\" & "" & PersonName & "\" & ActualFileName
                        objFs.CopyFile(fileToDown, FinalPath)
                    End If
                Else
                    objFs.CopyFile(fileToDown, FinalPath)

                End If
            Else
                Dim sMessage As String
                sMessage = "File Does not Exit!"
                objFnCommon.CloseWindow(Page, sMessage)
            End If

        End If
        ' The original file is streamed under its own name, prefix included, not the copy made
        ' above.
        Source = fileToDown
        Dim FileDetails As New System.IO.FileInfo(Source)
        If FileDetails.Exists Then
            Response.Clear()
            Response.AddHeader("Content-Disposition", "attachment; filename=" + FileDetails.Name)
            Response.AddHeader("Content-Length", FileDetails.Length.ToString())
            Response.ContentType = "application/octet-stream"
            Response.WriteFile(FileDetails.FullName)
            Response.End()
        Else
            lblerror.Text = "File Does not Exit!"
        End If
        objFile = Nothing
    End Sub

    ''' <summary>
    ''' Val turns an empty or non-numeric proposal id into 0 instead of throwing.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String)
        DocumentChecklistMandatory.ProposalId = CInt(Val(iProposalId))
        DocumentChecklistOptional.ProposalId = CInt(Val(iProposalId))


        Dim sDocFntSize As String
        sDocFntSize = seConfigBPAMS.Config_Session.GetConfigValue("DocumentFont_Size").Trim()
        ' The configured font size is applied only when present; otherwise the controls keep their
        ' own size.
        If sDocFntSize <> "" Then
            DocumentChecklistMandatory.DocNameFont_Size = sDocFntSize
            DocumentChecklistOptional.DocNameFont_Size = sDocFntSize
        End If
        'In case of Normal Proposals Calling the  Documentcheck List using  Proposals Const Part.
        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistOptional.Casetype = iDocumentProcessID

        DocumentChecklistMandatory.cssClassGrid = "smallfont"
        DocumentChecklistOptional.cssClassGrid = "smallfont"

    End Sub
    Private Sub DocAttachedxyz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocAttachedxyz.Click
        Dim objDoc As New DocumentChecklist
        objDoc.ProposalId = CInt(Val(hidProposalId.Value))
        objDoc.DocAttachRowID = hidDocAttachRowID.Text
        Dim objBP_ProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails
        objBP_ProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectDetailId, MessageId, "TCDataSource")
        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistOptional.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistOptional.PassAllparameter = False
        ' A value of 1 in hidFindDocIsMorO sends the download to the mandatory list; any other
        ' value sends it to the optional list.
        If hidFindDocIsMorO.Text = 1 Then
            DocumentChecklistMandatory.DownloadAttachedFiles()
        Else
            DocumentChecklistOptional.DownloadAttachedFiles()
        End If
    End Sub


    ''' <summary>
    ''' The steps run in this order: load project details by proposal id, point the message document
    ''' at the applicant and update it, update the current designation, create the folder path, save
    ''' both checklists, and then report. An exception at any step stops the rest, and save_Click
    ''' catches it.
    ''' </summary>
    Private Sub saveAll()
        Dim objProjectDetail As New RALNETEC.BPAMS.B_ProjectDetails
        Dim objMsgDoc As New CSMsgFLow.VMsgDocument
        Dim ArrMsgAttachList As New System.Collections.ArrayList
        Dim Attachment As New CSMsgFLow.Attachment
        ''get the Document entity by ID
        objProjectDetail.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectDetail_DocumentId, hidProposalId.Value, "TCDataSource")
        objMsgDoc = objMsgDoc.GetDocumentById(objProjectDetail.DocId, 0)
        objMsgDoc.MsgSrcClsId = 5
        objMsgDoc.MsgSrcId = objProjectDetail.ApplicantId
        objMsgDoc.MessageManagementChanged = True
        objMsgDoc.Update()
        Dim objMsg As New CSMsgFLow.Message
        'save message 
        objMsg.CurrentDesignationID = iDesignationID
        objMsg.UpdateCurrentDesignationID(objProjectDetail.DocId)
        objMsg = Nothing
        objMsgDoc.MsgSrcClsId = 5
        Call BPAMSCommon.CreateFolderPath(objProjectDetail.DocId, objProjectDetail.FolderPath)
        'for saving document description list 
        savedocumentlist(hidProposalId.Value)
        Dim message As String
        Dim sNewURL As String
        If iVal = 1 Then

            ' A blank FileNo falls back to TempNo in the confirmation text.
            If Trim(objProjectDetail.FileNo) <> "" Then
                message = "Proposal with File Number: " + objProjectDetail.FileNo + " is Created."
            Else
                message = "Proposal with File Number: " + objProjectDetail.TempNo + " is Created."
            End If

            ' The literal 1 is appended directly to the returned path, and the message travels as
            ' the error parameter that Page_Load shows in lblerror.
            sNewURL = BPAMSCommon.getClientPath("Extension", 23, 0) & 1 & "&error=" & message

            ' The enum's hash code is its underlying value, which is compared with the case type
            ' text. Retention-period cases stay on the page and show the message through the
            ' ConfirmMsg client script instead of redirecting.
            If Not (txtCaseType.Text = RALNETEC.BPAMS.clsEnums.enCaseType.RetentionPeriod.GetHashCode()) Then
                Response.Redirect(sNewURL)
            Else
                RadAjaxManager1.ResponseScripts.Add("javascript:ConfirmMsg('" & message & "');")
            End If

        Else
            message = "Proposal Updated."
            ' Update mode returns to the view page path built on first load and held in
            ' hidCleintPath.
            Response.Redirect(hidCleintPath.Text & "&sError=" & message)
        End If
    End Sub

    Protected Sub save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            saveAll()
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Uses three "$$$"-separated hidden lists of names, temp paths and attach ids. Entries whose
    ''' name and path are longer than 2 characters and whose id is "0" are added, with attach orders
    ''' continuing from 0 in new mode or from LastAttachOrder otherwise. For example,
    ''' LastAttachOrder 4 and two new files give orders 5 and 6, and LastAttachOrder becomes 6.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As CSMsgFLow.Attachment, ByVal objMsgDocument As CSMsgFLow.VMsgDocument, ByVal ArrMsgAttachList As Collections.ArrayList)
        Dim i As Integer, iAttachOrder As Integer
        If iVal = 1 Then
            iAttachOrder = 0
        Else
            iAttachOrder = objMsgDocument.LastAttachOrder
        End If

        Dim arrAttachedFile As String(), arrTempFolder As String(), FileNoExt As String()
        arrAttachedFile = Split(hidAllName.Text, "$$$")
        arrTempFolder = Split(hidAllPath.Text, "$$$")
        FileNoExt = Split(hidAttachId.Value, "$$$")
        If arrAttachedFile.Length > 0 And arrTempFolder.Length > 0 Then
            ' If the name and path counts differ, nothing is added and the document is not
            ' updated.
            If arrAttachedFile.Length = arrTempFolder.Length Then
                For i = 0 To arrAttachedFile.Length - 1
                    If arrAttachedFile(i).ToString.Length > 2 And arrTempFolder(i).ToString.Length > 2 Then
                        If FileNoExt(i).ToString.Trim = "0" Then
                            objAttachment.AttachedFileName = arrAttachedFile(i) 'Old File Name 
                            objAttachment.Attachment = arrTempFolder(i)
                            objAttachment.AttachedBy = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.nUserPersonid)
                            objAttachment.AttachedOn = Now
                            Dim fileInfo As New System.IO.FileInfo(arrAttachedFile(i))
                            objAttachment.Extension = fileInfo.Extension
                            objAttachment.AttachOrder = iAttachOrder + 1
                            iAttachOrder = iAttachOrder + 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = iAttachOrder
                objMsgDocument.Update()
            End If
        End If
    End Sub

    ''method to save document description list for edit mode
    Private Sub savedocumentlist(ByVal PropId As Integer)
        ' Both checklists get the same proposal id and case type, with PassAllparameter off,
        ' before saving; the mandatory list saves first.
        DocumentChecklistMandatory.ProposalId = PropId

        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.PassAllparameter = False
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistOptional.PassAllparameter = False
        DocumentChecklistOptional.ProposalId = PropId
        DocumentChecklistMandatory.saveDocumentList()
        DocumentChecklistOptional.saveDocumentList()


    End Sub

End Class
