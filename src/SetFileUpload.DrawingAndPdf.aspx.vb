Imports System.IO

Partial Public Class SetFileUpload
    Inherits System.Web.UI.Page
#Region "Select Option of Radio Button Code "

#Region "Property"
#End Region
#End Region

#Region "Upload Drawing code"
    ''' <summary>
    ''' Runs when the drawing upload link is clicked. It refuses the upload if the proposal is
    ''' approved or scrutiny is done, where each check is switched on by its own setting. It then
    ''' checks that both paths stay inside the upload root, backs up the current drawing, copies the
    ''' new file into the proposal folder, and records it as an attachment on the workflow document.
    ''' </summary>
    Protected Sub lnkbtnUploadDrawing_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkbtnUploadDrawing.Click
        Try

            ' Runs before the approval and scrutiny checks, which all read hidProposalId.
            getProposalInformation()
            'Check If Drawing is already approved
            If Trim(seConfigBPAMS.Config_Session.GetConfigValue("CheckApproveStatus")) = "1" Then
                ' Any letter case of "new" reads the approval state from B_ProjectDetails. Any
                ' other value reads it from ProposalAppendixA.
                If Trim(hidDataBaseUsed.Value).ToLower = "new" Then
                    Dim objBPPRoject As New RALNETEC.BPAMS.B_ProjectDetails
                    objBPPRoject.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjID, hidProposalId.Value, "TCDataSource")
                    ' The comparison gives a Boolean, Trim turns it into "True" or "False", and
                    ' the If converts that back. Only message state "3" stops the upload.
                    If (Trim(objBPPRoject.GetMessageState(objBPPRoject.DocId) = "3")) Then
                        RadAjaxManager1.Alert("File is Already Approved")
                        Exit Sub
                    End If
                Else
                    Dim objPAp As New RALNETEC.BPAMS.ProposalAppendixA
                    objPAp.getTMCProposalAppendixA(1, hidProposalId.Value)
                    ' In the old tables the same approved state is ProposalStatus "3".
                    If (Trim(objPAp.ProposalStatus) = "3") Then
                        RadAjaxManager1.Alert("File is Already Approved")
                        Exit Sub
                    End If
                End If
            End If

            'Check if schrutiny is already done

            If Trim(seConfigBPAMS.Config_Session.GetConfigValue("CheckScrutinyDone")) = "1" Then
                ' This runs only when CheckScrutinyDone is "1". It is checked after the approval
                ' check, so an approved proposal reports approval first.
                Dim objsub As New RALNETEC.BPAMS.BP_Proposal_Status
                objsub.GetByProcessID(hidProposalId.Value, "TCDataSource")
                If (Trim(objsub.DwgSubStatus) = "4") Then
                    RadAjaxManager1.Alert("Scrutiny is Already done")
                    Exit Sub
                End If
            End If
            ' An empty report path means no file reached the server, so nothing is copied and the
            ' user is asked to upload.
            If Trim(hidReportFilePath.Value) <> "" Then

                Dim strPrevious As String = ""
                Dim sPath As String = hidPath.Value
                Dim s1 As String = "Proposal" & "\" & sPath
                ' The proposal folder must resolve under Proposal\ and the uploaded file under the
                ' upload root. For example, a hidPath of "..\x" resolves outside Proposal\ and
                ' fails the first test.
                If Not IsPathInside(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & "Proposal\", seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & s1) OrElse Not IsPathInside(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath, seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & hidReportFilePath.Value) Then
                    ' The path is cleared so a refused value is not reused on the next postback.
                    hidReportFilePath.Value = ""
                    RadAjaxManager1.Alert("Please Upload Drawing")
                    Exit Sub
                End If
                ' Backs up the current drawing before it is overwritten. It returns "data" on
                ' every normal path and Nothing after a logged exception, and in that case no copy
                ' is made.
                strPrevious = CheckDrawingString(hidPath.Value)
                Dim DCRXMLFileName As String = ""
                'Get Recordattachment information
                DCRXMLFileName = getRecordAttachment()
                Dim strExten() As String = Split(DCRXMLFileName, "\")
                Dim strExten1() As String = Split(Trim(hidReportFilePath.Value), "\")
                If strPrevious = "data" Then
                    If strExten.Length > 1 Then

                        ' The uploaded path must have at least four backslash-separated segments.
                        ' The fourth one names the target. For example, "a\b\c\d.dwg" is copied as
                        ' Proposal\<hidPath>\d.dwg. A shorter path throws, and the Catch below
                        ' logs it.
                        Dim strCopyDrawing As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & s1 & "\" & Path.GetFileName(strExten1(3).ToString)
                        ' Passing True overwrites any drawing of the same name, which
                        ' CheckDrawingString has already copied to BackupFiles.
                        File.Copy(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & hidReportFilePath.Value, strCopyDrawing, True)
                        Dim objBPPRoject As New RALNETEC.BPAMS.B_ProjectDetails
                        Dim objMsgDocument As New CSMsgFLow.VMsgDocument
                        Dim arrMsgDocument As New ArrayList
                        Dim objAttachment As New CSMsgFLow.Attachment
                        objBPPRoject.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjID, hidProposalId.Value, "TCDataSource")
                        ' Loads the workflow document tied to the proposal's DocId, so the
                        ' attachment is added to that document.
                        objMsgDocument = objMsgDocument.GetDocumentById(objBPPRoject.DocId, 0)
                        ' The list passed in is new and empty, so the document's Attachments is
                        ' replaced by a list that holds only this upload.
                        SaveAttachment(objAttachment, objMsgDocument, arrMsgDocument, objBPPRoject.ApplicantId)
                        RadAjaxManager1.Alert("Drawing Uploaded Successfully")
                    End If
                End If
            Else
                RadAjaxManager1.Alert("Please Upload Drawing")

            End If
            ' Cleared after every outcome that reaches this point, so a later click needs a fresh
            ' upload.
            hidReportFilePath.Value = ""
        Catch ex As Exception
            hidReportFilePath.Value = ""
            ' An error produces only a log entry and no alert to the user. The report path is
            ' still cleared first.
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMSCommon", "SetUploadPage", "lnkbtnUpload_Click", ex.Message & " Trace : " & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one attachment record for the uploaded drawing and saves the document. The attachment
    ''' order is one more than the document's last order. For example, a LastAttachOrder of 5 gives
    ''' this attachment order 6 and stores 6 back on the document before Update.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As CSMsgFLow.Attachment, ByVal objMsgDocument As CSMsgFLow.VMsgDocument, ByVal ArrMsgAttachList As ArrayList, ByVal iArchitect As String)
        Dim lastAttachOrder As Integer
        lastAttachOrder = objMsgDocument.LastAttachOrder

        objAttachment.AttachedFileName = Trim(hidReportFileName.Value)
        objAttachment.Attachment = hidReportFilePath.Value

        objAttachment.AttachedBy = Trim(iArchitect)
        objAttachment.AttachedOn = Now
        ' FileInfo is built only to read the extension from the file name. For example, "plan.dwg"
        ' gives ".dwg".
        Dim fiInfo As New System.IO.FileInfo(Trim(hidReportFileName.Value))
        objAttachment.Extension = fiInfo.Extension
        objAttachment.AttachOrder = lastAttachOrder + 1
        lastAttachOrder = lastAttachOrder + 1
        ArrMsgAttachList.Add(objAttachment)

        objMsgDocument.Attachments = ArrMsgAttachList
        objMsgDocument.LastAttachOrder = lastAttachOrder
        objMsgDocument.Update()

    End Sub
    ''' <summary>
    ''' Returns True when sPath, after full resolution, starts with the fully resolved sBase,
    ''' ignoring case. GetFullPath collapses ".." segments, so "C:\U\Proposal\..\x" becomes "C:\U\x"
    ''' and does not start with "C:\U\Proposal\".
    ''' </summary>
    Private Function IsPathInside(ByVal sBase As String, ByVal sPath As String) As Boolean
        ' A blank base resolves to the current working directory.
        If Trim(sBase) = "" Then sBase = "."
        Dim sFullBase As String = Path.GetFullPath(sBase)
        Dim sFullPath As String = Path.GetFullPath(sPath)
        Return sFullPath.StartsWith(sFullBase, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Creates the BackupFiles folder under the proposal folder when it is missing. If the current
    ''' drawing exists, it is copied there under a timestamped name, so each replacement keeps an
    ''' earlier version. It returns "data" whether or not a backup was made.
    ''' </summary>
    Private Function CheckDrawingString(ByVal sShortNm As String) As String
        Try
            Dim sPath As String
            Dim DCRXMLpreFileName As String
            Dim s1 As String = "Proposal" & "\" & sShortNm
            Dim strPrevious As String
            Dim strNewPath As String = ""
            strNewPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & s1 & "\BackupFiles"
            If Not Directory.Exists(strNewPath) Then
                Directory.CreateDirectory(strNewPath)
            End If
            'Get Recordattachment information
            sPath = getRecordAttachment()

            Dim strExten() As String = Split(sPath, "\")
            ' Only paths with a backslash set the source name. Otherwise DCRXMLpreFileName stays
            ' Nothing, File.Exists returns False, and no backup is made.
            If strExten.Length > 1 Then
                DCRXMLpreFileName = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & s1 & "\" & strExten(3).ToString
            End If
            If File.Exists(DCRXMLpreFileName) Then

                ' The backup name is the time in the pattern dd-MM-yyyy HH-mm-ss, then an
                ' underscore, then the original name. Two replacements in the same second
                ' overwrite the same backup.
                File.Copy(DCRXMLpreFileName, strNewPath & "\" & Format(Now, "dd-MM-yyyy HH-mm-ss") & "_" & strExten(3).ToString, True)


                strPrevious = "data"
                Return strPrevious
            End If

            strPrevious = "data"
            Return strPrevious
        Catch ex As Exception
            ' After a logged exception, the function returns Nothing, so the caller's test for
            ' "data" fails and no drawing is copied.
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMSCommon", "SetUploadPage", "CheckDrawingString", ex.Message & " Trace : " & ex.StackTrace)
        End Try
    End Function
#End Region
#Region "Radio Button code"
    ''' <summary>
    ''' Clears the file number first, so a change of option always takes the empty-number branches
    ''' and blanks the details.
    ''' </summary>
    Protected Sub RadioButtonList1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonList1.SelectedIndexChanged
        txtFileno.Text = ""
        ChangeRadioOption()
    End Sub

    ''' <summary>
    ''' Sets which upload rows and labels show, based on the selected option, whether a file number
    ''' is entered, and whether the proposal was rejected.
    ''' </summary>
    Protected Function ChangeRadioOption()
        ' Option "2" shows only the certificate row, and only when a file number is present. Any
        ' other option shows the drawing and XML rows instead.
        If RadioButtonList1.SelectedValue = 2 Then
            If Trim(txtFileno.Text) = "" Then
                truploadDrawing1.Visible = False
                trUploadXml2.Visible = False
                trUploadXml.Visible = False
                trUploadXml1.Visible = False
                truploadDrawing2.Visible = False
                trUploadXml3.Visible = False
                trdevelopmentcerti.Visible = False
                lblOwnerName.Text = ""
                lblArchitectName.Text = ""
                lblCaseTypes.Text = ""
                lblProposalDate.Text = ""
                lblProposalStatus.Text = ""
                lblDrawingStatus.Text = ""
            Else
                truploadDrawing1.Visible = False
                trUploadXml2.Visible = False
                trUploadXml.Visible = False
                trUploadXml1.Visible = False
                truploadDrawing2.Visible = False
                trUploadXml3.Visible = False
                trdevelopmentcerti.Visible = True
            End If

        Else
            If Trim(txtFileno.Text) = "" Then
                trUploadXml.Visible = False
                trUploadXml1.Visible = False
                trUploadXml2.Visible = False
                trUploadXml3.Visible = False
                truploadDrawing1.Visible = False
                truploadDrawing2.Visible = False
                trdevelopmentcerti.Visible = False
                lblOwnerName.Text = ""
                lblArchitectName.Text = ""
                lblCaseTypes.Text = ""
                lblProposalDate.Text = ""
                lblProposalStatus.Text = ""
                lblDrawingStatus.Text = ""

            Else

                trUploadXml.Visible = True
                trUploadXml1.Visible = True
                trUploadXml2.Visible = True
                trUploadXml3.Visible = True
                truploadDrawing1.Visible = True
                truploadDrawing2.Visible = True
                trdevelopmentcerti.Visible = False

            End If

        End If
        ' To Hide Total Details and upload drawing if Proposal is Rejected
        If Val(hidProposalState.Value) = 2 Then
            ' fillProposalDetails sets hidProposalState to 2 for a rejected proposal. That hides
            ' every row and blanks the labels, whatever option was picked above.
            trUploadXml.Visible = False
            trUploadXml1.Visible = False
            trUploadXml2.Visible = False
            trUploadXml3.Visible = False
            truploadDrawing1.Visible = False
            truploadDrawing2.Visible = False
            trdevelopmentcerti.Visible = False
            lblOwnerName.Text = ""
            lblArchitectName.Text = ""
            lblCaseTypes.Text = ""
            lblProposalDate.Text = ""
            lblProposalStatus.Text = ""
            lblDrawingStatus.Text = ""
        End If
        ' Runs on every call, so option "2" is removed whenever IsCertificateRequired is not "1".
        If Trim(seConfigBPAMS.Config_Session.GetConfigValue("IsCertificateRequired")) <> "1" Then
            RadioButtonList1.Items.Remove(RadioButtonList1.Items.FindByValue("2"))

        End If

    End Function
#End Region
#Region "Included for Re-Upload DCR xml and Page For Reuploading is SetFileUpload.aspx"
    ''' <summary>
    ''' Looks up a proposal by PropId, or else by the typed file number, in the new or old tables.
    ''' It stores the proposal and message ids, then loads the details through fillProposalDetails
    ''' and finally resets the rows through ChangeRadioOption.
    ''' </summary>
    Protected Sub FillFileDetails()
        Dim PDt As New DataTable
        ' The Go button is enabled here only when SetEditButton is "1". The failure branches below
        ' enable it in any case.
        If Trim(seConfigBPAMS.Config_Session.GetConfigValue("SetEditButton")) = "1" Then
            bntGo.Disabled = False

        End If
        If Trim(hidDataBaseUsed.Value).ToLower = "new" Then
            Dim ObjPrjt As New RALNETEC.BPAMS.B_ProjectDetails
            Dim strFileNo As String
            ' When iExecuteCheckDone is "1", the lookup is skipped, but the file-number check at
            ' the end still runs.
            If Trim(iExecuteCheckDone) <> "1" Then
                ' PropId wins over the typed number. It also fills the textbox, so the final check
                ' passes.
                If Trim(txtFileno.Text) <> "" Or PropId <> "" Then

                    strFileNo = txtFileno.Text
                    If PropId <> "" Then
                        PDt = ObjPrjt.GetDetailByProposalId(Val(PropId))
                        If PDt.Rows.Count > 0 Then
                            txtFileno.Text = PDt.Rows(0).Item("FileNo")
                        End If
                    Else
                        ' File numbers are matched in upper case, and only the first table of the
                        ' result is used.
                        PDt = ObjPrjt.getListbyFileNo(UCase(strFileNo), -1, -1, "", -1, "Msg.MsgCreateDt", False, -1, "", False, -1, -1).Tables(0)
                    End If
                    If Not PDt Is Nothing Then
                        If PDt.Rows.Count > 0 Then
                            ' Only the first matching row is used.
                            hidProposalId.Value = PDt.Rows(0).Item("ProposalID")
                            ' A lookup by proposal id returns the message id in a DocID column,
                            ' while a file-number search returns it as MsgId.
                            If PropId <> "" Then
                                hidMessageID.Value = PDt.Rows(0).Item("DocID")
                            Else
                                hidMessageID.Value = PDt.Rows(0).Item("MsgId")
                            End If

                            ' fillProposalDetails may return early with an alert. The rows are
                            ' still reset below when the textbox has text.
                            fillProposalDetails()
                        Else
                            fillBlank()
                            bntGo.Disabled = False
                            RadAjaxManager1.Alert("This is not a valid proposal. Please enter valid file No.")
                        End If
                    End If
                Else
                    fillBlank()
                    bntGo.Disabled = False
                    RadAjaxManager1.Alert("Please Enter File No.!")

                End If
            End If
        Else
            Dim objproposalAp As New RALNETEC.BPAMS.ProposalAppendixA
            Dim strFileNo As String
            If Trim(iExecuteCheckDone) <> "1" Then
                If Trim(txtFileno.Text) <> "" Or PropId <> "" Then
                    strFileNo = txtFileno.Text
                    If PropId <> "" Then
                        PDt = objproposalAp.getProposalDetail(Val(PropId))
                        If PDt.Rows.Count > 0 Then
                            txtFileno.Text = PDt.Rows(0).Item("FileNo")
                        End If
                    Else
                        ' In the old tables the file-number search passes 0 as its second
                        ' argument.
                        PDt = objproposalAp.GetAllProcessByFileNo(UCase(strFileNo), 0)
                    End If
                    If Not PDt Is Nothing Then
                        If PDt.Rows.Count > 0 Then
                            hidProposalId.Value = PDt.Rows(0).Item("ProposalID")
                            If PropId <> "" Then
                                hidMessageID.Value = PDt.Rows(0).Item("DocID")
                            Else
                                hidMessageID.Value = PDt.Rows(0).Item("MsgId")
                            End If
                            fillProposalDetails()
                        Else
                            fillBlank()
                            bntGo.Disabled = False
                            RadAjaxManager1.Alert("This is not a valid proposal. Please enter valid file No.")

                        End If
                    End If
                Else
                    fillBlank()
                    bntGo.Disabled = False
                    RadAjaxManager1.Alert("Please Enter File No.!")

                End If
            End If
        End If
        ' ChangeRadioOption runs only when a file number is present, so an empty number leaves row
        ' visibility as it was.
        If Trim(txtFileno.Text) <> "" Then
            ChangeRadioOption()
        Else
            RadAjaxManager1.Alert("Please Enter File No.!")
        End If
    End Sub

    ''' <summary>
    ''' Sets the page to a compact view: the option list and several upload rows are hidden, and the
    ''' file label and content row are shown.
    ''' </summary>
    Protected Sub HideDetails()


        truploadDrawing1.Visible = False
        trUploadXml3.Visible = False
        trdevelopmentcerti.Visible = False
        trUploadXml2.Visible = False
        trRunDCR.Visible = False
        trUploadXml.Visible = False
        rdbtnoption.Visible = False
        ' Hidden with CSS rather than Visible, so the row is still rendered to the page but not
        ' displayed.
        trFileNo.Style.Add("Display", "None")
        trFileLable.Style.Add("font-weight", "bold")
        trCContents.Visible = True
        trFileLable.Visible = True

        ' The PDF upload cell is shown only when IsDownloadPDFRequired is "1". Otherwise it keeps
        ' its earlier visibility.
        If Trim(seConfigBPAMS.Config_Session.GetConfigValue("IsDownloadPDFRequired")) = "1" Then
            tdCUploadPdf.Visible = True
        End If
    End Sub
#End Region 'Included for Re-Upload DCR xml
#Region "Upload Pdf code"
    ''' <summary>
    ''' Replaces the approved proposal's PDF, which is named after its file number. The proposal
    ''' must be approved and both paths must stay inside the upload root. Any existing PDF is first
    ''' copied into a History folder.
    ''' </summary>
    Protected Sub lnkbtnUploadPdf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkbtnUploadPdf.Click
        Dim strUploadPdfFileName As String = hidUploadPdfFileName.Value
        Dim strUploadPdfFilePath As String = hidUploadPdfFilePath.Value
        Try
            Dim strUploadPath As String
            Dim strOldPath As String
            Dim strNewPath As String
            Dim sFileNo As String
            Dim sFilePath As String
            Dim strFilePath As String
            Dim FApproved As Boolean = False
            If Trim(hidDataBaseUsed.Value).ToLower = "new" Then
                'Check File is approved or not
                Dim objBPPRoject As New RALNETEC.BPAMS.B_ProjectDetails
                objBPPRoject.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjID, hidProposalId.Value, "TCDataSource")
                If (Trim(objBPPRoject.GetMessageState(objBPPRoject.DocId) = "3")) Then
                    ' The PDF name comes from FileNo in the new tables and from VPNo in the old
                    ' ones.
                    sFileNo = objBPPRoject.FileNo
                    FApproved = True
                Else
                    RadAjaxManager1.Alert("File not Approved")
                    FApproved = False
                    Exit Sub
                End If
            Else
                Dim objputAppendixa As New RALNETEC.BPAMS.ProposalAppendixA
                objputAppendixa.getTMCProposalAppendixA(1, hidProposalId.Value)

                If (Trim(objputAppendixa.ProposalStatus) = "3") Then
                    sFileNo = objputAppendixa.VPNo
                    FApproved = True
                Else
                    RadAjaxManager1.Alert("File not Approved")
                    FApproved = False
                    Exit Sub
                End If
            End If

            If sFileNo <> "" Then
                ' Slashes would split the path, so they become underscores. For example, "A/12"
                ' becomes "A_12".
                sFileNo = sFileNo.Replace("/", "_")
            End If
            If hidUploadPdfFilePath.Value <> "" Then
                If FApproved = True Then
                    Dim s As String = hidPath.Value
                    Dim sPreviousPath As String
                    Dim sPreviousPath1 As String = ""
                    strOldPath = ""
                    strNewPath = "Proposal" & "\" & s
                    ' These are the same two containment checks as the drawing upload, using the
                    ' PDF's uploaded path.
                    If Not IsPathInside(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & "Proposal\", seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & strNewPath) OrElse Not IsPathInside(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath, seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & hidUploadPdfFilePath.Value) Then
                        hidUploadPdfFilePath.Value = ""
                        RadAjaxManager1.Alert("Please Upload PDF File")
                        Exit Sub
                    End If
                    strUploadPath = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")
                    sPreviousPath = CheckAutoDCRXMLString(hidPath.Value)
                    'Make History  ReUpload Folder If it is Not exist
                    sPreviousPath1 = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & strNewPath & "\History"
                    ' The History folder holds earlier PDFs and is created before any copy.
                    If Not Directory.Exists(sPreviousPath1) Then
                        Directory.CreateDirectory(sPreviousPath1)
                    End If
                    'Create Proposal Folder if it is not exist
                    sFilePath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & strNewPath
                    If Not Directory.Exists(sFilePath) Then
                        Directory.CreateDirectory(sFilePath)

                    End If
                    ' For example, a file number of "A_12" gives <proposal folder>\A_12.PDF.
                    strFilePath = sFilePath & "\" & sFileNo & ".PDF"
                    If File.Exists(strFilePath) Then
                        ' The old PDF is kept as the time followed by the file number, with no
                        ' separator, for example "<time>A_12.Pdf". The new PDF then overwrites the
                        ' old one.
                        File.Copy(strFilePath, sPreviousPath1 & "\" & Format(Now, "dd-MM-yyyy HH-mm-ss") & sFileNo & ".Pdf", True)
                        File.Copy(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & hidUploadPdfFilePath.Value, strFilePath, True)

                    Else
                        File.Copy(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & hidUploadPdfFilePath.Value, strFilePath, True)

                    End If
                    RadAjaxManager1.Alert("file Uploaded Successfully")
                Else
                    RadAjaxManager1.Alert("File is not Approved")
                    FApproved = False
                    Exit Sub
                End If
            Else
                RadAjaxManager1.Alert("Please Upload PDF File")

            End If
            ' Cleared only when the handler gets this far. An exception leaves the uploaded path
            ' in place.
            hidUploadPdfFilePath.Value = ""

        Catch ex As Exception
            ' Errors are logged with the page and method name. The user gets no alert.
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMSCommon", "SetFileUpload", "lnkbtnUploadPdf_Click", ex.Message & " Trace : " & ex.StackTrace)

        End Try
    End Sub
#End Region
End Class
