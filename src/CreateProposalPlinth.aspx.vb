Imports RALNETEC.BPAMS
Imports seConfigBPAMS

Partial Public Class CreateProposalPlinth

    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Set on every Page_Load: it becomes the architect department value when the user's
    ''' designation equals the configured ArchitectID, and otherwise it is taken from the session's
    ''' department.
    ''' </summary>
    Dim iDepartmentID As Integer
    Dim iDesignationID As Integer
    ''' <summary>
    ''' Passed as Casetype to both checklist controls. Page_Load sets it to 300 only when
    ''' iMsgSubTypeID is 6; otherwise it keeps the Integer default of 0, because page fields start
    ''' fresh on every request.
    ''' </summary>
    Dim iDocumentProcessID As Integer
    Dim iCount As Integer
    ''' <summary>
    ''' This is the current user's ID from session. It is set on every load, including postbacks, so
    ''' click handlers such as DocAttached_Click can use it in the same request.
    ''' </summary>
    Dim iSessionID As Long
    ''' <summary>
    ''' These query-string properties convert the raw string to Integer implicitly, so a missing key
    ''' gives 0 and a non-numeric value throws. In saveAll, iVal 1 leads to the "is Created" message
    ''' and any other value leads to "Proposal Updated.".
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
    ''' <summary>
    ''' Shown in lblerror after HTML encoding. After a create, saveAll redirects back with this
    ''' "error" key to report the file number.
    ''' </summary>
    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property
    ''' <summary>
    ''' Unlike the other properties, this one uses Val. A missing or non-numeric value therefore
    ''' gives 0 instead of throwing, and "12abc" gives 12.
    ''' </summary>
    Public ReadOnly Property iAttachCount() As Integer
        Get
            Return Val(Request.QueryString("iAttachCount"))
        End Get
    End Property
    Public ReadOnly Property iMsgSubTypeID() As Integer
        Get
            Return Request.QueryString("iMsgSubTypeID")
        End Get
    End Property
    ''' <summary>
    ''' Runs on every request so that the designation, department and session fields are ready for
    ''' the click handlers. The checklist, toolbar and hidden view path are set up only on the first
    ''' load. Any exception is shown in lblerror rather than raised.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Page, "")
            SeTb1.ImagePath = Config_Session.ImagePath() & "/icons"
            seTB2.ImagePath = Config_Session.ImagePath() & "/icons"
            If Trim(sError) <> "" Then
                lblerror.Text = Server.HtmlEncode(sError)
            Else
                lblerror.Text = ""
            End If
            ' The iVal 1 path carries only the subtype. Other values also carry the message, mode
            ' and flow IDs, so the target page can reopen the same proposal.
            hidCleintProposalPath.Text = BPAMSCommon.getClientPath("Plinth", 18, 1)
            If iVal = 1 Then
                hidCleintProposalPath.Text = hidCleintProposalPath.Text & "?iVal=" & iVal & "&iMsgSubTypeID=" & iMsgSubTypeID
            Else
                hidCleintProposalPath.Text = hidCleintProposalPath.Text & "?iVal=" & iVal & "&iId=" & MessageId & "&mode=" & Mode & "&FlowId=" & FlowId & "&iMsgSubTypeID=" & iMsgSubTypeID
            End If
            ' The only place the document process ID is set. Every later Casetype assignment reads
            ' this field.
            If iMsgSubTypeID = 6 Then
                iDocumentProcessID = 300
            End If
            hidiVal.Value = iVal
            Dim iExpert As New HRMS.Expert
            hidTodaydate.Text = fnCommon.convertdate(Today.Date)
            iDesignationID = Config_Session.SessionValue(Config_Session.enConfigKeys.DESIGNATIONID)
            hidDesgId.Value = iDesignationID
            ' GetConfigValue returns text, and Val turns a missing or non-numeric ArchitectID into
            ' 0 before it is compared with the designation.
            If iDesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Then
                iDepartmentID = enumDepartment.ARCHITECT
            Else
                iDepartmentID = Config_Session.SessionValue(Config_Session.enConfigKeys.DEPARTMENTID)
            End If
            iSessionID = Config_Session.SessionValue(Config_Session.enConfigKeys.CURRENTUSER)

            If Not IsPostBack Then
                If Mode = 1 Then
                    ' Stored as the text "True" or "False" in a hidden field, so that client
                    ' script can read whether mode 1 was requested.
                    hidIsArchitectValid.Text = True
                Else
                    hidIsArchitectValid.Text = False
                End If
                Dim iPersonID As Long
                Dim ObjfnCommon As New fnCommon
                Dim objProposal As New B_ProjectDetails
                ' The project is loaded by MessageId. Its ProposalId then drives the drawing
                ' status, the hidden proposal ID and the checklist setup below.
                objProposal.GetDetailById(B_ProjectDetails.enGetByID.ProjectDetailsID, MessageId, "TCDataSource")
                If Not objProposal Is Nothing Then
                    If objProposal.ProposalId > 0 Then
                        Dim objProposalStatus As New BP_Proposal_Status
                        objProposalStatus.GetByProcessID(objProposal.ProposalId, "TCDataSource")
                        If Not objProposalStatus Is Nothing Then
                            hidDwgStatus.Value = objProposalStatus.DwgSubStatus
                        End If
                        ' PROPOSALID is written to session here and cleared to "" at the end of
                        ' this block. It therefore holds the proposal ID only while the checklist,
                        ' toolbar and path setup in between runs.
                        Config_Session.SessionValue(Config_Session.enConfigKeys.PROPOSALID) = objProposal.ProposalId
                        hidProposalId.Value = objProposal.ProposalId
                    End If
                End If

                If iDesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Then
                    If iVal = 1 Then
                        iPersonID = iSessionID
                    ElseIf iVal = 2 Then
                        iPersonID = objProposal.ApplicantId
                    End If
                End If
                ' When editing (iVal 2), the checklists are shown with a fixed column list.
                ' fillDocumentCheck takes its Casetype from iDocumentProcessID rather than from
                ' the case type passed in.
                If iVal = 2 Then
                    fillDocumentCheck(hidProposalId.Value, objProposal.CaseType)
                    DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,8,9,10,11"
                    DocumentChecklistOptional.VisibleColumn = "0,1,2,3,8,9,10,11"
                Else
                    fillDocumentCheck(hidProposalId.Value, 1)
                End If

                SetToolbarOptionsAccToDesig()
                getIframeSrc()
                ' Built after hidDwgStatus is filled above, so the view URL carries the drawing
                ' status. On update, saveAll appends sError to this path when it redirects.
                hidCleintPath.Text = "ViewProposalCC.aspx?mode=" & Mode & "&iID=" & MessageId & "&FlowId=" & FlowId & "&DrawingState=" & hidDwgStatus.Value & "&iBack=0" & "&ManDoc=Yes&OptDoc=Yes&AllDoc=No"
                Config_Session.SessionValue(Config_Session.enConfigKeys.PROPOSALID) = ""
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' iVal 1 shows SeTb1's first item and hides the second item of both toolbars. iVal 2 shows
    ''' both SeTb1 items and leaves seTB2 as it is. Any other value changes nothing.
    ''' </summary>
    Public Function SetToolbarOptionsAccToDesig()
        If iVal = 1 Then
            SeTb1.Items(0).Visible = True
            SeTb1.Items(1).Visible = False
            seTB2.Items(1).Visible = False
        ElseIf iVal = 2 Then
            SeTb1.Items(0).Visible = True
            SeTb1.Items(1).Visible = True
        End If
    End Function
    Private Sub getIframeSrc()

    End Sub
    ''' <summary>
    ''' Points the attachment iframe at AttachFile.aspx. Both iVal branches build the same URL with
    ''' iVal=0. For any other iVal the src stays removed. The removal sits in its own Try, so a
    ''' failure there does not stop the src from being added.
    ''' </summary>
    Private Sub fillAttachmentDetails()
        Try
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
    ''' Streams one approved drawing to the browser. The drawing is chosen by hidFileNo, a
    ''' zero-based row index into the drawings that GetApprovedDrawing returns for this message,
    ''' ordered by AttachedOn.
    ''' </summary>
    Protected Sub Attached_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ObjBPAMSVMsgDocument As New CSMsgFLow.VMsgDocument
        Dim iFileNo As Integer
        Dim objBProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails
        Dim sFolderPath As String
        objBProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectDetailsID, MessageId, "TCDataSource")
        Dim dtSelectedDrawings As New DataTable
        If Not objBProjectDetails Is Nothing Then
            ' sFolderPath is relative to the upload root, e.g. folder "P12" gives "Proposal\P12".
            sFolderPath = "Proposal" & "\" & objBProjectDetails.FolderPath
        End If
        objBProjectDetails = Nothing
        dtSelectedDrawings = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, "").Tables(0)
        Dim strFilePhysicalPath As String
        Dim strFilePath As String
        Dim strFilePathTemp As String
        Dim strFileName1 As String
        Dim strFileName As String
        Dim strFileNameTemp As String

        If dtSelectedDrawings.Rows.Count > 0 Then
            ' hidFileNo must be a valid row index for the current drawing list. A value beyond the
            ' last row makes Rows(iFileNo) throw.
            iFileNo = hidFileNo.Value
            strFileName1 = dtSelectedDrawings.Rows(iFileNo).Item("Attachment")
        End If

        strFilePhysicalPath = Config_Session.UploadedFilePhysicalPath
        ' The stored Attachment path is split on "\Doc\DocDepo\", and the part after it is used as
        ' the file name. For example, "X\Doc\DocDepo\a.pdf" gives "a.pdf" and the path
        ' "Proposal\P12\a.pdf". Without the marker, the "File Does not Exist!" message is shown.
        Dim [option] As String() = Split(strFileName1, "\Doc\DocDepo\")
        If [option].Length > 1 Then
            '------Make Finel Path
            strFileName = [option](1)
            strFilePath = sFolderPath & "\" & strFileName
            strFilePathTemp = strFilePhysicalPath & sFolderPath & "\Drawings\" & strFileName
            strFileNameTemp = strFilePhysicalPath & strFilePath

            '-----------
            Dim strFinalPath As String
            ' Candidates are checked in this order: AttachedFileName in the proposal folder, then
            ' the DocDepo name in that folder, then the same name in its Drawings subfolder. The
            ' last fallback is the raw Attachment under the upload root; it is not checked here,
            ' so the fInfo.Exists test below decides.
            If System.IO.File.Exists(strFilePhysicalPath & sFolderPath & "\" & dtSelectedDrawings.Rows(iFileNo).Item("AttachedFileName")) Then
                strFinalPath = strFilePhysicalPath & sFolderPath & "\" & dtSelectedDrawings.Rows(iFileNo).Item("AttachedFileName")
            ElseIf System.IO.File.Exists(strFileNameTemp) Then
                strFinalPath = strFileNameTemp
            ElseIf System.IO.File.Exists(strFilePathTemp) Then
                strFinalPath = strFilePhysicalPath & sFolderPath & "\Drawings\" & strFileName
            Else
                strFinalPath = strFilePhysicalPath & dtSelectedDrawings.Rows(iFileNo).Item("Attachment")
            End If
            '---------------
            Dim fInfo As System.IO.FileInfo
            fInfo = New System.IO.FileInfo(strFinalPath)
            Dim strAttachFileName = dtSelectedDrawings.Rows(iFileNo).Item("AttachedFileName")
            If fInfo.Exists Then
                ' Clears any buffered page output before the file bytes are written. Response.End
                ' then stops the page, so no markup is appended to the download.
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" + strAttachFileName)
                Response.AddHeader("Content-Length", fInfo.Length.ToString)
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(fInfo.FullName)
                Response.End()
            Else
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"

        End If

        ObjBPAMSVMsgDocument = Nothing
        objBProjectDetails = Nothing
    End Sub


    ''' <summary>
    ''' Uses the late-bound Scripting.FileSystemObject COM object to copy the file named in
    ''' hidDocAttachFilePath into a per-user download folder. It then streams the file from its
    ''' original upload path.
    ''' </summary>
    Protected Sub DocAttached_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objfncommon As New fnCommon
        Dim iExpert As New HRMS.Expert
        Dim objFile
        Dim objFiles As System.Collections.ArrayList
        Dim appname As String
        objFile = CreateObject("Scripting.FileSystemObject")
        Dim ObjBPAMSVMsgDocument As New CSMsgFLow.VMsgDocument
        objFiles = New System.Collections.ArrayList
        ObjBPAMSVMsgDocument = ObjBPAMSVMsgDocument.GetDocumentById(MessageId, 0)
        iExpert = iExpert.GetExpertByID(iSessionID, "DataSource")
        Dim UploadFolder As String = "Doc\DocDepo"
        Dim FilePath As String
        Dim AttachedFileName As String
        Dim strSaveFileName As String
        ' "$" is stripped from the expert's name because the name becomes a folder under DownLoad.
        Dim UserName As String = Replace(iExpert.Name, "$", "")
        Dim iPos As String
        Dim ext As String
        Dim strAplicationPhysicalPath As String = Config_Session.UploadedFilePhysicalPath()
        AttachedFileName = hidDocAttachFilePath.Text
        FilePath = strAplicationPhysicalPath & AttachedFileName
        If objFile.FileExists(FilePath) Then
            If objFile.GetFile(FilePath).Size > 0 Then
                If UserName <> "" Then
                    ' The user's folder is deleted with its contents and then recreated, so only
                    ' the latest copied file remains there.
                    If objFile.FolderExists(strAplicationPhysicalPath & "DownLoad\" & UserName) Then
                        objFile.DeleteFolder(strAplicationPhysicalPath & "DownLoad\" & UserName, True)
                    End If
                    'CreateFolder
                    strSaveFileName = strAplicationPhysicalPath & "DownLoad\" & UserName
                    objFile.CreateFolder(strSaveFileName)
                    ' The copy is named after the text that follows the first underscore, e.g.
                    ' "Doc\DocDepo\17_plan.pdf" is saved as "plan.pdf". A name with no underscore
                    ' is not copied.
                    iPos = InStr(1, AttachedFileName, "_")
                    If iPos > 0 Then
                        ext = Mid(AttachedFileName, iPos + 1)
                        strSaveFileName = strAplicationPhysicalPath & "DownLoad\" & UserName & "\" & ext
                        objFile.CopyFile(FilePath, strSaveFileName)

                    End If
                Else
                    ' Else part when user name is blank
                    objFile.CopyFile(FilePath, strSaveFileName)
                End If
            Else
                appname = "File Does not Exit!"
                objfncommon.CloseWindow(Page, appname)
            End If
        End If
        ' The download below streams FilePath itself, not the copy. It runs whatever the earlier
        ' existence and size checks found.
        Dim strFilePath As String = FilePath

        'Check whether Attachment is ther or not
        Dim fInfo As System.IO.FileInfo
        fInfo = New System.IO.FileInfo(strFilePath)
        If fInfo.Exists Then
            Response.Clear()
            Response.AddHeader("Content-Disposition", "attachment; filename=" + fInfo.Name)
            Response.AddHeader("Content-Length", fInfo.Length.ToString)
            Response.ContentType = "application/octet-stream"
            Response.WriteFile(fInfo.FullName)
            Response.End()
        Else
            lblerror.Text = "File Does not Exit!"
        End If
        iExpert = Nothing

    End Sub
    ''' <summary>
    ''' Both checklist controls receive the same proposal ID, Casetype and grid CSS class. The font
    ''' size is overridden only when the DocumentFont_Size config value is non-blank after trimming.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String)
        DocumentChecklistMandatory.ProposalId = Val(iProposalId)
        DocumentChecklistOptional.ProposalId = Val(iProposalId)


        Dim strDocumentFont_Size As String
        strDocumentFont_Size = Config_Session.GetConfigValue("DocumentFont_Size").Trim
        If strDocumentFont_Size <> "" Then
            DocumentChecklistMandatory.DocNameFont_Size = strDocumentFont_Size
            DocumentChecklistOptional.DocNameFont_Size = strDocumentFont_Size
        End If
        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.cssClassGrid = "smallfont"
        DocumentChecklistOptional.cssClassGrid = "smallfont"
    End Sub
    ''' <summary>
    ''' Downloads the files for the row in hidDocAttachRowID. Both controls get the current Casetype
    ''' and row ID first, because DownloadAttachedFiles runs on whichever control is chosen.
    ''' </summary>
    Private Sub DocAttachedxyz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocAttachedxyz.Click
        Dim objDocumentChecklist As New DocumentChecklist
        objDocumentChecklist.ProposalId = Val(hidProposalId.Value)
        objDocumentChecklist.DocAttachRowID = hidDocAttachRowID.Text

        Dim ObjBProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails
        ObjBProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectDetailsID, MessageId, "TCDataSource")

        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistOptional.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistOptional.PassAllparameter = False
        ' The hidden text is compared with 1 through implicit conversion. "1" selects the
        ' mandatory checklist, and any other numeric text selects the optional one.
        If hidFindDocIsMorO.Text = 1 Then
            DocumentChecklistMandatory.DownloadAttachedFiles()
        Else
            DocumentChecklistOptional.DownloadAttachedFiles()
        End If

    End Sub
    ''' <summary>
    ''' Reloads the proposal by hidProposalId and sets the document's source to the applicant as an
    ''' expert, then updates it. Next it records this user's designation on the message, creates the
    ''' folder path and saves both checklists. Only then does it redirect, because Response.Redirect
    ''' ends the response.
    ''' </summary>
    Private Sub saveAll()
        Dim objProposal As New B_ProjectDetails
        Dim objBPAMSVMsgDocument As New CSMsgFLow.VMsgDocument
        Dim objList As New System.Collections.ArrayList
        Dim objAttachment As New CSMsgFLow.Attachment
        Dim strmsg As String
        Dim strmsg1 As String
        Dim strUrl As String

        objProposal.GetDetailById(B_ProjectDetails.enGetByID.ProposalID, hidProposalId.Value, "TCDataSource")
        objBPAMSVMsgDocument = objBPAMSVMsgDocument.GetDocumentById(objProposal.DocId, 0)
        objBPAMSVMsgDocument.MsgSrcClsId = CSMsgFLow.Common.enumMsgSourceClass.Expert
        objBPAMSVMsgDocument.MsgSrcId = objProposal.ApplicantId
        objBPAMSVMsgDocument.MessageManagementChanged = True
        objBPAMSVMsgDocument.Update()

        '-----------------Update CurrentDesignationID for the Selected Proposal
        Dim objMsg As New CSMsgFLow.Message
        objMsg.CurrentDesignationID = iDesignationID
        objMsg.UpdateCurrentDesignationID(objProposal.DocId)
        objMsg = Nothing

        objBPAMSVMsgDocument.MsgSrcClsId = CSMsgFLow.Common.enumMsgSourceClass.Expert
        BPAMSCommon.CreateFolderPath(objProposal.DocId, objProposal.FolderPath)
        savedocumentlist(hidProposalId.Value)

        If iVal = 1 Then
            If Trim(objProposal.FileNo) <> "" Then
                strmsg = "Proposal with File Number: " & objProposal.FileNo & " is Created."
            Else
                strmsg = "Proposal with File Number: " & objProposal.TempNo & " is Created."
            End If

            ' The literal 1 is appended straight after the path returned for flag 0, and the
            ' message then follows as the error parameter that Page_Load shows in lblerror.
            strUrl = BPAMSCommon.getClientPath("Plinth", 18, 0) & 1 & "&error=" & strmsg
            ' GetHashCode on an enum returns its underlying value, so this compares the text in
            ' txtCaseType with the Composition number. A Composition case does not redirect; it
            ' registers a client ConfirmMsg call through RadAjaxManager instead.
            If Not (txtCaseType.Text = clsEnums.enCaseType.Composition.GetHashCode()) Then
                Response.Redirect(strUrl)
            Else
                RadAjaxManager1.ResponseScripts.Add("javascript:ConfirmMsg('" & strmsg & "','" & Mode & "','" & iMsgSubTypeID & "');")
            End If
        Else
            strmsg = "Proposal Updated."
            Response.Redirect(hidCleintPath.Text & "&sError=" & strmsg)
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
    ''' Reads three parallel "$$$"-separated hidden lists of names, paths and attachment IDs. It
    ''' adds only entries whose ID is "0" and whose trimmed name and path are each longer than 2
    ''' characters. Order numbers continue from LastAttachOrder, or from 0 when iVal is 1. For
    ''' example, LastAttachOrder 4 and two new entries give orders 5 and 6, and 6 is saved back.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As CSMsgFLow.Attachment, ByVal objMsgDocument As CSMsgFLow.VMsgDocument, ByVal ArrMsgAttachList As System.Collections.ArrayList)
        Dim lastAttachOrder As Integer
        If iVal = 1 Then
            lastAttachOrder = 0
        Else
            lastAttachOrder = objMsgDocument.LastAttachOrder
        End If
        ''---------Attach Documents
        Dim AllName As String() = Split(hidAllName.Text, "$$$")
        Dim AllPath As String() = Split(hidAllPath.Text, "$$$")
        Dim iAttachId As String() = Split(hidAttachId.Value, "$$$")
        If AllName.Length > 0 And AllPath.Length > 0 Then
            ' The names and paths must split into the same count; otherwise nothing is attached
            ' and the document is not updated. iAttachId is read with the same index i.
            If AllName.Length = AllPath.Length Then
                Dim i As Integer
                ''------Save Optional Document
                For i = 0 To AllName.Length - 1
                    If AllName(i).ToString.Trim.Length > 2 And AllPath(i).ToString.Trim.Length > 2 Then
                        If iAttachId(i).ToString.Trim = "0" Then
                            objAttachment.AttachedFileName = AllName(i)
                            objAttachment.Attachment = AllPath(i)
                            objAttachment.AttachedBy = Config_Session.SessionValue(Config_Session.enConfigKeys.CURRENTUSER)

                            objAttachment.AttachedOn = Now
                            Dim fInfo As System.IO.FileInfo
                            ' FileInfo is used only to take the extension from the file name, e.g.
                            ' "plan.pdf" gives ".pdf".
                            fInfo = New System.IO.FileInfo(AllName(i))
                            objAttachment.Extension = fInfo.Extension
                            objAttachment.AttachOrder = lastAttachOrder + 1
                            lastAttachOrder = lastAttachOrder + 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = lastAttachOrder
                objMsgDocument.Update()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each control receives the proposal ID, the current Casetype and PassAllparameter False
    ''' before its saveDocumentList call. The mandatory list is saved before the optional one.
    ''' </summary>
    Private Sub savedocumentlist(ByVal PropId As Integer)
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
