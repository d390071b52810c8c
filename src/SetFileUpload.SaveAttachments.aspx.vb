Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.IO
Imports System.Transactions
Imports BPAMS
Imports CoUtility
Imports seConfigBPAMS
Imports RALNETEC.BPAMS
Imports seCommon
Imports CoServer
Imports RadPanelbar.Net2
Imports RadTreeView.Net2
Imports RadComboBox.Net2
Imports RadTabStrip.Net2
Imports RadMenu.Net2
Imports RadWindow.Net2
Imports seDataAccess.DataAccess
Imports seBPAMSReports
Imports seFormtemplatedll
Imports FarPoint.Web.Spread

Partial Public Class SetFileUpload
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Points the attachment iframe at the shared AttachFile page for the current message, opened
    ''' in single-attachment mode. Any error, including one from removing the old src, is swallowed,
    ''' so the page still renders if the iframe cannot be set.
    ''' </summary>
    Private Sub fillAttachmentDetails()
        Try

            ' Held as a string and turned into an integer for the query string, so the page always
            ' receives iAttachCount=1 from here.
            Dim iResubmit As String = "1"

            ' Removing src before adding it again ensures that only the newly built URL is
            ' rendered for the iframe.
            Try
                ifrmAttachment.Attributes.Remove("src")
            Catch ex As Exception

            End Try

            ' With hidMessageID "25" the URL is
            ' "../../BPAMS.Common/CommonPages/AttachFile.aspx?iMessageId=25&iAttachCount=1&iVal=0&bSingleAttachment=true".
            ' The + joins strings here because hidMessageID.Value is a String.
            ifrmAttachment.Attributes.Add("src", "../../BPAMS.Common/CommonPages/AttachFile.aspx?iMessageId=" + hidMessageID.Value + "&iAttachCount=" & CInt(iResubmit) & "&iVal=0&bSingleAttachment=true")

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills two grids, one for mandatory documents and one for optional ones. A document is listed
    ''' only when a file name is recorded for it but its file is not found under the upload folder.
    ''' Each listed row gets an attach link back to client script. When both grids end up empty, the
    ''' document table is hidden and hidDocFileExits is set to 1.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String)
        ' Both grids are cleared first so a repeated call does not keep rows from an earlier
        ' proposal.
        fpMandatoryDocuments.ActiveSheetView.Rows.Count = 0
        fpOptionalDocuments.ActiveSheetView.Rows.Count = 0
        Dim iCurRow As Integer = 0
        Dim strMainCategory As String
        Dim strDocs() As String
        Dim strMainSubCategories() As String
        Dim strMainExceptions() As String


        ' Val reads only the leading number, so "12" and "12abc" both give 12, and a non-numeric
        ' case type gives 0.
        Dim iCaseTypeId As Long = CInt(Val(iCaseType))
        Dim objNTDocumentMaster As New RALNETEC.BPAMS.NT_DocumentMaster
        Dim dtblMandatoryDocuments As DataTable
        Dim dtblOtionalDocuments As DataTable
        Dim i As Integer
        Dim iOrgID As Integer = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.iOrgID))
        ' The positional argument list is the same as the optional-document query below, except
        ' for the document type. Rows are sorted by DocumentID, DocumentGroupID and SortID, and
        ' only the first table of the result is used.
        dtblMandatoryDocuments = objNTDocumentMaster.GetDocumentCheckList(iCaseTypeId, RALNETEC.BPAMS.NT_DocumentMaster.DocumentType.Mandatory, iProposalId, False, 0, RALNETEC.BPAMS.NT_DocumentMaster.DocumentGroup.All, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iOrgID, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "", "", "", 0, 0, -1, -1, -1, -1).Tables(0)

        ' Stored Attachment values are appended straight onto this root with no separator added,
        ' so they must already be relative paths that fit it.
        Dim sFolderPath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath()

        If dtblMandatoryDocuments.Rows.Count > 0 Then

            With fpMandatoryDocuments.ActiveSheetView
                For i = 0 To dtblMandatoryDocuments.Rows.Count - 1


                    ' Documents with no recorded file name are never listed, even when no file
                    ' exists for them.
                    If Trim(dtblMandatoryDocuments.Rows(i).Item("AttachmentFileName")) <> "" Then

                        If Not File.Exists(sFolderPath & dtblMandatoryDocuments.Rows(i).Item("Attachment")) Then

                            ' iCurRow counts only listed documents, apart from the loop index i.
                            ' If source rows 0 and 2 qualify, they become grid rows 0 and 1. The
                            ' sheet is grown by one row before that row is written.
                            iCurRow = iCurRow + 1
                            .Rows.Count = iCurRow

                            ' The row Tag carries DocumentID so a grid row can be traced back to
                            ' its document.
                            .Rows(iCurRow - 1).Tag = dtblMandatoryDocuments.Rows(i).Item("DocumentID")
                            ' Grid column layout: 0 attached flag, 1 name, 2 and 3 page range, 4
                            ' validate flag, 5 attach link, 6 file name, 7 stored attachment path,
                            ' 8 name again, 9 other-language name, 10 verified flag.
                            .Cells(iCurRow - 1, 0).Value = dtblMandatoryDocuments.Rows(i).Item("AttachedFlag")
                            .Cells(iCurRow - 1, 1).Value = dtblMandatoryDocuments.Rows(i).Item("DocumentName")

                            .Cells(iCurRow - 1, 4).Value = dtblMandatoryDocuments.Rows(i).Item("ValidateFlag")
                            .Cells(iCurRow - 1, 10).Value = dtblMandatoryDocuments.Rows(i).Item("VerifiedFlag")
                            .Cells(iCurRow - 1, 6).Value = dtblMandatoryDocuments.Rows(i).Item("AttachmentFileName")

                            .Cells(iCurRow - 1, 2).Value = dtblMandatoryDocuments.Rows(i).Item("PageNo")
                            .Cells(iCurRow - 1, 3).Value = dtblMandatoryDocuments.Rows(i).Item("PageToNo")
                            ' The page range is shown but locked against editing.
                            .Cells(iCurRow - 1, 2).Locked = True
                            .Cells(iCurRow - 1, 3).Locked = True

                            .Cells(iCurRow - 1, 8).Value = dtblMandatoryDocuments.Rows(i).Item("DocumentName")
                            .Cells(iCurRow - 1, 9).Value = dtblMandatoryDocuments.Rows(i).Item("OtherLang_Name")

                            .Cells(iCurRow - 1, 7).Value = dtblMandatoryDocuments.Rows(i).Item("Attachment")

                            ' The link passes the zero-based grid row and the grid's client ID, so
                            ' ClickDocAttachCommon can tell which row of which grid was clicked.
                            ' The icon path is joined with a backslash.
                            .Cells(iCurRow - 1, 5).CellType = New HyperLinkCellType("javascript:ClickDocAttachCommon(" & iCurRow - 1 & "," & Me.fpMandatoryDocuments.ClientID & ")", seConfigBPAMS.Config_Session.ImagePath() & "\icons\move.gif", """_self""")
                        End If
                    End If
                Next

                ' This message is set whenever the query returned rows, even when every file was
                ' found and no grid row was added.
                lblManditory.Text = "Documents showing with 'Attach Icon' does not exits on server.Please Attach them"
            End With
        Else
            fpMandatoryDocuments.ActiveSheetView.Rows.Count = 0
        End If


        ' The counter is reset so optional rows also start at grid row 0.
        iCurRow = 0
        strMainCategory = ""
        dtblOtionalDocuments = objNTDocumentMaster.GetDocumentCheckList(iCaseTypeId, RALNETEC.BPAMS.NT_DocumentMaster.DocumentType.Optional, iProposalId, False, 0, RALNETEC.BPAMS.NT_DocumentMaster.DocumentGroup.All, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iOrgID, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "", "", "", 0, 0, -1, -1, -1, -1).Tables(0)
        If dtblOtionalDocuments.Rows.Count > 0 Then

            With fpOptionalDocuments.ActiveSheetView
                For i = 0 To dtblOtionalDocuments.Rows.Count - 1

                    ' Same two tests as the mandatory pass, in reverse order, with the same
                    ' outcome. Unlike the mandatory grid, the attached-flag cell is locked here.
                    If File.Exists(sFolderPath & dtblOtionalDocuments.Rows(i).Item("Attachment")) = False Then
                        If Trim(dtblOtionalDocuments.Rows(i).Item("AttachmentFileName")) <> "" Then
                            iCurRow = iCurRow + 1

                            .Rows.Count = iCurRow

                            .Rows(iCurRow - 1).Tag = dtblOtionalDocuments.Rows(i).Item("DocumentID")
                            .Cells(iCurRow - 1, 0).Value = dtblOtionalDocuments.Rows(i).Item("AttachedFlag")
                            .Cells(iCurRow - 1, 0).Locked = True
                            .Cells(iCurRow - 1, 1).Value = dtblOtionalDocuments.Rows(i).Item("DocumentName")

                            .Cells(iCurRow - 1, 4).Value = dtblOtionalDocuments.Rows(i).Item("ValidateFlag")
                            .Cells(iCurRow - 1, 10).Value = dtblOtionalDocuments.Rows(i).Item("VerifiedFlag")
                            .Cells(iCurRow - 1, 6).Value = dtblOtionalDocuments.Rows(i).Item("AttachmentFileName")

                            .Cells(iCurRow - 1, 2).Value = dtblOtionalDocuments.Rows(i).Item("PageNo")
                            .Cells(iCurRow - 1, 3).Value = dtblOtionalDocuments.Rows(i).Item("PageToNo")
                            .Cells(iCurRow - 1, 2).Locked = True
                            .Cells(iCurRow - 1, 3).Locked = True
                            .Cells(iCurRow - 1, 8).Value = dtblOtionalDocuments.Rows(i).Item("DocumentName")
                            .Cells(iCurRow - 1, 9).Value = dtblOtionalDocuments.Rows(i).Item("OtherLang_Name")
                            .Cells(iCurRow - 1, 7).Value = dtblOtionalDocuments.Rows(i).Item("Attachment")

                            .Cells(iCurRow - 1, 5).CellType = New HyperLinkCellType("javascript:ClickDocAttachCommon(" & iCurRow - 1 & "," & Me.fpOptionalDocuments.ClientID & ")", seConfigBPAMS.Config_Session.ImagePath() & "\icons\move.gif", """_self""")
                        End If
                    End If

                Next
                lbloption.Text = "Documents showing with Attach Icon does not exits on server. Please Attach them"
            End With
        Else
            fpOptionalDocuments.ActiveSheetView.Rows.Count = 0
        End If

        fnCommon.setExactSpreadHeight(Me.fpMandatoryDocuments, 50)
        fnCommon.setExactSpreadHeight(Me.fpOptionalDocuments, 50)
        ' And evaluates both counts. Only when neither grid has a missing file is the table hidden
        ' client-side and the hidden flag set; the integer 1 is stored as the string "1".
        If Me.fpOptionalDocuments.ActiveSheetView.Rows.Count = 0 And Me.fpMandatoryDocuments.ActiveSheetView.Rows.Count = 0 Then
            RadAjaxManager1.ResponseScripts.Add("javascript:clkHideDocTable();")
            hidDocFileExits.Value = 1
        End If
        dtblMandatoryDocuments = Nothing
        dtblOtionalDocuments = Nothing
        objNTDocumentMaster = Nothing
    End Sub


    ''' <summary>
    ''' Reloads the file details when the GetFileData control is clicked.
    ''' </summary>
    Protected Sub GetFileData_Click(sender As Object, e As System.EventArgs) Handles GetFileData.Click
        FillFileDetails()
    End Sub


    ''' <summary>
    ''' Resets the page to an empty state: message ID 0 and "-" in each summary label.
    ''' </summary>
    Private Sub fillBlank()
        hidMessageID.Value = 0
        lblOwnerName.Text = "-"
        lblCaseTypes.Text = "-"
        lblDrawingStatus.Text = "-"
        lblProposalStatus.Text = "-"

    End Sub

    ''' <summary>
    ''' Reads three hidden fields as parallel "$$$"-separated lists of names, paths and attachment
    ''' IDs. Each new entry fills the passed attachment object and adds it to ArrMsgAttachList. The
    ''' list then becomes the message document's attachment set. Nothing is persisted here;
    ''' createAutoDCRFolder calls Update on the document afterwards.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As CSMsgFLow.Attachment, ByVal objProposalStatus As BP_Proposal_Status, ByVal objMsgDocument As CSMsgFLow.VMsgDocument, ByVal ArrMsgAttachList As ArrayList, ByVal iReportcount As Integer)
        Try

            Dim i As Integer
            Dim sIDS() As String
            Dim sNames() As String
            Dim sPaths() As String
            Dim fInfo As FileInfo
            Dim iCurrAttachOrder As Integer

            ' All new entries in one call share a single order value. If LastAttachOrder is 4,
            ' each gets 5 and the document's LastAttachOrder becomes 5.
            iCurrAttachOrder = objMsgDocument.LastAttachOrder
            iCurrAttachOrder = iCurrAttachOrder + 1




            ' "a.dwg$$$b.dwg" splits into two names. An empty field splits into one empty entry,
            ' which the length test below skips.
            sNames = Split(hidAllName.Value, "$$$")
            sPaths = Split(hidAllPath.Value, "$$$")
            sIDS = Split(hidAttachId.Value, "$$$")
            If sNames.Length > 0 And sPaths.Length > 0 Then
                ' Names and paths must come in equal numbers, or nothing is attached. sIDS is
                ' indexed in step with them, so it needs at least as many entries.
                If sNames.Length = sPaths.Length Then
                    For i = 0 To sNames.Length - 1

                        ' Entries of two characters or fewer in either list are treated as blank.
                        If sNames(i).ToString.Length > 2 And sPaths(i).ToString.Length > 2 Then
                            ' An ID of "0" marks a newly uploaded file; entries with any other ID
                            ' are left alone.
                            If sIDS(i).ToString.Trim = "0" Then
                                ' A count of -1 skips this step. Otherwise the latest DWG
                                ' attachment is updated with count + 1 (count 2 gives 3), once for
                                ' each new entry.
                                If iReportcount <> -1 Then
                                    UpdateAttachmentDetails(hidMessageID.Value, Val(iReportcount + 1))
                                End If

                                objAttachment.AttachedFileName = sNames(i)
                                objAttachment.Attachment = sPaths(i)
                                objAttachment.AttachedBy = Config_Session.SessionValue(Config_Session.enConfigKeys.iUserId)
                                objAttachment.AttachedOn = Now
                                ' FileInfo is used only to take the extension from the name, for
                                ' example ".dwg" from "plan.dwg".
                                fInfo = New FileInfo(sNames(i))
                                objAttachment.Extension = fInfo.Extension
                                objAttachment.AttachOrder = iCurrAttachOrder

                                ArrMsgAttachList.Add(objAttachment)
                                ' Only the in-memory status object is changed here; SaveAll sets
                                ' the same value again and saves it.
                                objProposalStatus.DwgSubStatus = 1

                            End If
                        End If
                    Next
                    ' These run whenever the counts match, so LastAttachOrder advances by one even
                    ' if no entry was added.
                    objMsgDocument.Attachments = ArrMsgAttachList
                    objMsgDocument.LastAttachOrder = iCurrAttachOrder
                End If
            End If
        Catch ex As Exception
            ' Throw with no argument rethrows and keeps the original stack trace.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Finds the highest ".DWG" attachment ID for the message and updates it with the given value.
    ''' Failures are swallowed so the attachment save continues.
    ''' </summary>
    Private Sub UpdateAttachmentDetails(ByVal iMessageID As Integer, ByVal iResubmit As Integer)
        Try
            Dim iAttachID As Integer
            Dim objAttachment As New CSMsgFLow.Attachment
            iAttachID = CSMsgFLow.Attachment.GetMaxAttachID(iMessageID, ".DWG")
            objAttachment.Update(iAttachID, iResubmit)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Does the upload work only when hidFileExits is not 1. In that case it reloads the message
    ''' document, prepares folders, and saves the new attachments. It then resets the drawing status
    ''' fields and saves them, deletes sanction details, and marks CheckList1 on the annexure
    ''' record. The document checklist is saved in every case. The nested handlers only rethrow, so
    ''' any failure reaches the caller.
    ''' </summary>
    Private Sub SaveAll(ByVal objProposal As RALNETEC.BPAMS.B_ProjectDetails, ByVal objProposalStatus As RALNETEC.BPAMS.BP_Proposal_Status)
        Dim objMsgFlow As CSWorkFlow.VMsgFlow
        Dim objTargets As CSWorkFlow.VMsgFlowTarget
        Dim objMsgDocument As CSMsgFLow.VMsgDocument
        Dim objCommon As fnCommon
        Dim objExpert As HRMS.Expert
        Dim objPropRecLocation As CoServer.VRecordLocation
        Dim sTargetIDs As String
        Dim objAnnxureA2 As B_Project_AnnexureA2
        Dim objBPAMSCommon As BPAMSCommon

        Try


            objMsgFlow = New CSWorkFlow.VMsgFlow
            objTargets = New CSWorkFlow.VMsgFlowTarget

            Try

                objMsgDocument = New CSMsgFLow.VMsgDocument
                objCommon = New fnCommon
                objExpert = New HRMS.Expert
                objPropRecLocation = New CoServer.VRecordLocation

                sTargetIDs = ""


                objAnnxureA2 = New B_Project_AnnexureA2

                With objProposal

                    ' Val of an empty field is 0, so an unset flag also takes this branch.
                    If Val(hidFileExits.Value) <> 1 Then
                        ' The fresh instance is replaced with the document loaded for the current
                        ' message ID.
                        objMsgDocument = objMsgDocument.GetDocumentById(hidMessageID.Value, 0)

                        ' Runs before the status is saved, because it also sets DwgSubStatus on
                        ' the same status object through SaveAttachment.
                        createAutoDCRFolder(objProposal, objProposalStatus, objMsgDocument)
                        objProposalStatus.DwgSubStatus = 1
                        ' Verify state and scrutiny date are reset together with the submission
                        ' status and written in one Update.
                        objProposalStatus.DwgVerifyState = 0
                        objProposalStatus.DwgScrutinyDate = #1/1/1900#
                        objProposalStatus.Update()
                        objBPAMSCommon = New BPAMSCommon
                        objBPAMSCommon.DeleteSanctionDetails(objProposal.ProposalID)
                        objAnnxureA2.GetByProposalID(objProposal.ProposalId)
                        If Not objAnnxureA2 Is Nothing Then
                            ' A ProposalID above 0 means an annexure row was loaded and is
                            ' updated. Otherwise a new row is saved under this proposal.
                            If objAnnxureA2.ProposalID > 0 Then

                                objAnnxureA2.CheckList1 = 1
                                objAnnxureA2.Update()
                            Else


                                objAnnxureA2.ProposalID = objProposal.ProposalID
                                objAnnxureA2.CheckList1 = 1
                                objAnnxureA2.Save()
                            End If
                        End If
                    End If

                    ' Runs whether or not a new file was processed, using the case type held on
                    ' the page.
                    SaveDocmentCheckList(objProposal.ProposalID, hidCaseType.Value)

                End With


            Catch ex As Exception
                Throw
            End Try

        Catch ex As Exception
            Throw

        End Try
    End Sub


    ''' <summary>
    ''' Loads the proposal by its document ID, which is taken from hidMessageID, then loads its
    ''' status. SaveAll runs on both, and the result decides which rows are shown. Any exception
    ''' ends up only as text in lblError.
    ''' </summary>
    Protected Sub lnkSave_Click(sender As Object, e As System.EventArgs) Handles lnkSave.Click
        Try
            Dim objProposal As New B_ProjectDetails
            objProposal.GetDetailById(B_ProjectDetails.enGetByID.DocId, hidMessageID.Value, "TCDataSource")

            Dim objProposalStatus As New BP_Proposal_Status
            objProposalStatus.GetByProcessID(objProposal.ProposalId, "TCDataSource")
            SaveAll(objProposal, objProposalStatus)

            ' DwgSubStatus is read after SaveAll, which sets it to 1 on the new-upload path.
            If Val(objProposalStatus.DwgSubStatus) = 1 Then
                If Val(hidFileExits.Value) <> 1 Then
                    ' Users whose designation matches any of the three configured IDs never see
                    ' the DCR row.
                    If hidDesignationID.Value = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Or hidDesignationID.Value = seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer") Or hidDesignationID.Value = seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineerID") Then
                        trRunDCR.Visible = False
                    Else
                        If hidFileExits.Value <> "1" Then
                            trRunDCR.Visible = True
                            trFileLable.Visible = True
                            trFileNo.Visible = False
                        Else
                            If hidChecklist.Value = "1" Then
                                trRunDCR.Visible = True
                                trFileLable.Visible = True
                                trFileNo.Visible = False
                            End If
                        End If

                        ' In VB, Nothing compares equal to "", so a missing file number is treated
                        ' as empty. A known number is shown read-only, and the input and Go button
                        ' are hidden.
                        If objProposal.FileNo <> "" Then
                            txtFileno.Text = objProposal.FileNo
                            hidFileNo.Value = Trim(objProposal.FileNo)
                            lblFile.Text = hidFileNo.Value
                            trRunDCR.Visible = True
                            trFileLable.Visible = True
                            trFileNo.Visible = False
                            bntGo.Visible = False

                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' Checks whether the latest approved DWG for the message is present on disk. Candidate
    ''' locations are tried in a fixed order. If the chosen file exists, hidFileExits is set to 1
    ''' and the table is hidden client-side; otherwise an upload prompt is shown.
    ''' </summary>
    Private Sub FileExistCheck()

        Dim objMsgDocument As New CSMsgFLow.VMsgDocument


        Dim dtrview As New DataTable
        Dim iCount As Integer
        Dim sPath As String = BPAMSCommon.getFilePath(CInt(Val(hidProposalId.Value)))

        dtrview = objMsgDocument.GetApprovedDrawing(hidMessageID.Value, -1, 0, "AttachedOn", False, ".DWG", 0).Tables(0)


        Dim strAttachment As String
        ' Only the first returned row is used. With no rows, strAttachment stays Nothing, Split
        ' gives a single element, and the final else reports the missing file.
        If dtrview.Rows.Count > 0 Then
            iCount = 0
            strAttachment = dtrview.Rows(iCount).Item("Attachment")
        End If
        Dim strphyPath As String
        Dim Local_path As String
        Dim fileNmae As String
        Dim arrFilePath() As String
        Dim sFullPath As String
        Dim sPhysicalPath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath
        ' Whatever follows the "\Doc\DocDepo\" marker is taken as the file name. For example,
        ' "X\Doc\DocDepo\abc.dwg" gives "abc.dwg".
        arrFilePath = Split(strAttachment, "\Doc\DocDepo\")
        If arrFilePath.Length > 1 Then
            fileNmae = arrFilePath(1)
            strphyPath = sPath & "\" & fileNmae
            ' sPath is appended straight onto the physical root, so one of the two must supply the
            ' separator.
            Local_path = sPhysicalPath & sPath & "\Drawings\" & fileNmae
            sFullPath = sPhysicalPath & strphyPath

            Dim sPathorNew As String = sFullPath
            ' Lookup order: proposal folder plus AttachedFileName, then proposal folder plus the
            ' depot name, then its Drawings subfolder, and finally the raw stored path under the
            ' root. The last choice is not tested here; the Exists check below decides.
            If File.Exists(sPhysicalPath & sPath & "\" & dtrview.Rows(iCount)("AttachedFileName")) Then
                sPathorNew = sPhysicalPath & sPath & "\" & dtrview.Rows(iCount)("AttachedFileName")
            ElseIf File.Exists(sFullPath) Then
                sPathorNew = sFullPath
            ElseIf File.Exists(Local_path) Then
                sPathorNew = sPhysicalPath & sPath & "\Drawings\" & fileNmae
            Else
                sPathorNew = sPhysicalPath & dtrview.Rows(iCount)("Attachment")
            End If

            Dim newFile As FileInfo
            newFile = New FileInfo(sPathorNew)
            Dim strAttachedName As String = dtrview.Rows(iCount)("AttachedFileName")
            If newFile.Exists Then
                hidFileExits.Value = 1
                RadAjaxManager1.ResponseScripts.Add("javascript:clkHideTable();")
            Else
                lblAutodcrErr.Visible = True
                lblAutodcrErr.Text = "File " & dtrview.Rows(iCount)("AttachedFileName") & " Does not Exist on Server.Please Upload new AutoDCR file again..!"
            End If
        Else
            lblAutodcrErr.Visible = True
            lblAutodcrErr.Text = "File Does not Exist on Server.Please Upload new AutoDCR file again..!"
        End If
        objMsgDocument = Nothing

    End Sub

    ''' <summary>
    ''' Builds Proposal\&lt;FolderPath&gt; under the upload root and ensures it has Drawings, Images
    ''' and Report folders plus a fresh Data.xml from the template. Each folder step swallows its
    ''' own errors so one failure does not stop the rest. It then attaches the uploaded files, saves
    ''' the message document, and calls setDWG for it. Errors from those last three steps propagate.
    ''' </summary>
    Private Function createAutoDCRFolder(ByVal objProposal As B_ProjectDetails, ByVal objProposalStatus As BP_Proposal_Status, _
                                         ByVal objMsgDocument As CSMsgFLow.VMsgDocument)
        Dim objAttachment As CSMsgFLow.Attachment
        Dim ArrList As ArrayList
        Dim iReportcount As Integer
        Dim objBPAMSCommon As BPAMSCommon
        Dim sMainPath As String
        Dim strPath As String
        Dim strProposalStates As String
        Dim strDrawingsPath As String
        Dim strImagesPath As String
        Dim strReportsPath As String
        Try
            ArrList = New ArrayList
            objAttachment = New CSMsgFLow.Attachment
            objBPAMSCommon = New BPAMSCommon
            ' A count of -1 skips both the Data.xml archive and the attachment update in
            ' SaveAttachment.
            iReportcount = CSMsgFLow.Attachment.GetAttachmentCount(objProposal.DocId)

            With objProposal
                'This Is The Folder To Upload Files
                sMainPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath()
                ' With FolderPath "A\101", strPath becomes the root followed by "Proposal\A\101".
                strProposalStates = "Proposal\" & .FolderPath
                strPath = sMainPath & strProposalStates

                strDrawingsPath = strPath & "\Drawings"
                Try
                    If Not Directory.Exists(strDrawingsPath) Then
                        Directory.CreateDirectory(strDrawingsPath)
                    End If
                Catch ex As Exception

                End Try
                Try
                    ' On first use the template is simply copied. Otherwise the existing files are
                    ' archived, then Data.xml is deleted, because File.Copy without overwrite
                    ' fails when the target exists.
                    If Not File.Exists(strPath & "\Data.xml") Then
                        File.Copy(sMainPath & "Proposal\Data.XML", strPath & "\Data.xml")

                    Else

                        If iReportcount <> -1 Then
                            ' The count becomes part of the archive folder name; count 3 gives
                            ' "Drawings\DATAXML3".
                            MoveDataXML(iReportcount, strPath, strDrawingsPath)
                        End If
                        File.Delete(strPath & "\Data.xml")
                        File.Copy(sMainPath & "Proposal\Data.XML", strPath & "\Data.xml")

                    End If
                Catch ex As Exception

                End Try

                strImagesPath = strPath & "\Images"
                Try
                    If Not Directory.Exists(strImagesPath) Then

                        Directory.CreateDirectory(strImagesPath)
                    End If
                Catch ex As Exception

                End Try

                strReportsPath = strPath & "\Report"
                Try
                    If Not Directory.Exists(strReportsPath) Then
                        Directory.CreateDirectory(strReportsPath)
                    End If
                Catch ex As Exception

                End Try
            End With

            ' Attachments are saved only after the folders exist, and the document is updated
            ' afterwards so it stores the new attachment list and order.
            SaveAttachment(objAttachment, objProposalStatus, objMsgDocument, ArrList, iReportcount)
            objMsgDocument.Update()
            objBPAMSCommon.setDWG(objMsgDocument.DocID, Me.Page, -1)

        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Snapshots the top-level files of the proposal folder into Drawings\DATAXML&lt;count&gt;. XML
    ''' files are copied, and PDF files are moved by copying and then deleting the source. An
    ''' existing copy in the snapshot is deleted first. Any error stops the remaining files
    ''' silently.
    ''' </summary>
    Private Sub MoveDataXML(ByVal sReportCount As String, ByVal sPath_Main As String, ByVal sDrawingFolder As String)
        Dim strfilename As String
        Dim filname() As String
        Try
            Dim sPath As String = sDrawingFolder & "\DATAXML" & sReportCount
            If Not Directory.Exists(sPath) Then
                Directory.CreateDirectory(sPath)
            End If

            filname = Directory.GetFiles(sPath_Main)
            For Each strfilename In filname


                Dim strfile_name As String = Path.GetFileName(strfilename)
                ' The extension is lower-cased, so "Plan.XML" matches ".xml".
                Dim sExtension As String = Path.GetExtension(strfile_name).ToString.Trim.ToLower


                If sExtension = ".xml" Or sExtension = ".XML" Then
                    If Not File.Exists(sPath & "\" & strfile_name) Then
                        File.Copy(sPath_Main & "\" & strfile_name, sPath & "\" & strfile_name)
                    Else
                        File.Delete(sPath & "\" & strfile_name)
                        File.Copy(sPath_Main & "\" & strfile_name, sPath & "\" & strfile_name)
                    End If
                End If
                If sExtension.ToLower = ".pdf" Then
                    If Not File.Exists(sPath & "\" & strfile_name) Then
                        File.Copy(sPath_Main & "\" & strfile_name, sPath & "\" & strfile_name)
                    Else
                        File.Delete(sPath & "\" & strfile_name)
                        File.Copy(sPath_Main & "\" & strfile_name, sPath & "\" & strfile_name)
                    End If
                    If File.Exists(sPath_Main & "\" & strfile_name) Then
                        File.Delete(sPath_Main & "\" & strfile_name)
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Archives the top-level files of a report folder into Report&lt;count&gt; inside it. JPG and
    ''' GIF images are copied and stay in place; all other files are moved. An existing file of the
    ''' same name in the archive is deleted first. Errors end the loop silently.
    ''' </summary>
    Private Sub MoveReports(ByVal sReportCount As String, ByVal sReportPath As String)
        Dim strfilename As String
        Dim filname() As String
        Dim dirs() As String
        Try

            Dim sPath As String = sReportPath & "\Report" & sReportCount

            If Not Directory.Exists(sPath) Then

                Directory.CreateDirectory(sPath)
            End If
            ' Only files are processed, so earlier Report<n> subfolders, including the one just
            ' created, are left as they are.
            dirs = Directory.GetDirectories(sReportPath)
            filname = Directory.GetFiles(sReportPath)
            For Each strfilename In filname
                Dim strfile_name As String = Path.GetFileName(strfilename)
                Dim sExtension As String = Path.GetExtension(strfile_name).ToString.Trim.ToLower
                If (sExtension <> ".jpg") And (sExtension <> ".gif") Then

                    If Not File.Exists(sPath & "\" & strfile_name) Then
                        File.Move(sReportPath & "\" & strfile_name, sPath & "\" & strfile_name)
                    Else
                        File.Delete(sPath & "\" & strfile_name)
                        File.Move(sReportPath & "\" & strfile_name, sPath & "\" & strfile_name)
                    End If
                Else
                    If Not File.Exists(sPath & "\" & strfile_name) Then
                        File.Copy(sReportPath & "\" & strfile_name, sPath & "\" & strfile_name)
                    Else
                        File.Delete(sPath & "\" & strfile_name)
                        File.Copy(sReportPath & "\" & strfile_name, sPath & "\" & strfile_name)
                    End If
                End If

            Next

        Catch ex As Exception

        End Try

    End Sub
End Class
