Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports BPAMS
Imports seConfigBPAMS

Imports FarPoint.Web.Spread

Partial Public Class ViewDcrCell
    Inherits System.Web.UI.Page

    'fillProposalFlow : the procedure to fill the flow of the proposal from the message
    Private Sub fillProposalFlow()
        ' Removing the src attribute before adding it means a refill replaces the iframe source
        ' rather than keeping the old one.
        Try
            'clearing if there is a source for the iframe
            ifrmFlow.Attributes.Remove("src")
        Catch ex As Exception

        End Try

        'adding the new source and the qs to the iframe
        ifrmFlow.Attributes.Add("src", "flowPage.aspx?MessageId=" & MessageId)
    End Sub

    'fillAttachmentDetails : the procedure to fill the reports attached
    Private Sub fillAttachmentDetails(ByVal iDWGStatus As Integer)
        'declaration of variables
        Dim clsVMsgDocument As New CSMsgFLow.VMsgDocument
        Dim dtGetAttachedDoc As DataTable = New DataTable
        Dim i As Integer
        Dim lAttachedID As Long
        Dim iAttachedBy As Integer
        Dim objEXpert As New HRMS.Expert
        Dim objFC As New fnCommon

        Try
            ' Lists the message's approved .DWG drawings ordered by AttachedOn, one spread row
            ' each. Attached_Click runs the same query and reads a row by index, so the row index
            ' passed to Download identifies the drawing only while both queries return the same
            ' order.
            dtGetAttachedDoc = clsVMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, ".DWG").Tables(0)

            If dtGetAttachedDoc.Rows.Count > 0 Then
                ' hidAttachedCnt and the spread's row count are set only when drawings exist; with
                ' none, both are left unchanged.
                hidAttachedCnt.Value = dtGetAttachedDoc.Rows.Count

                'spread handler
                With fpAttachment.ActiveSheetView
                    .Rows.Count = dtGetAttachedDoc.Rows.Count
                    .RowHeader.Columns(0).Resizable = False
                    For i = 0 To .Rows.Count - 1
                        lAttachedID = i

                        ' The columns are: 0 an icon, 1 the file name linked to Download(row
                        ' index), 2 to 7 "Added By : name" and "Date : date time" as label,
                        ' separator and value triples, 8 the hidden full Attachment path, and 9 a
                        ' Reports link when FolderName is set.
                        .Cells(i, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\txt.gif")

                        .Cells(i, 1).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Download(" & lAttachedID & ")", "", "_self")
                        .Cells(i, 1).Value = dtGetAttachedDoc.Rows(i)("AttachedFileName")

                        .Cells(i, 2).Value = "Added By"

                        .Cells(i, 3).Value = " :"

                        iAttachedBy = CInt(dtGetAttachedDoc.Rows(i)("AttachedBy"))
                        objEXpert = objEXpert.GetExpertByID(iAttachedBy, "DataSource")
                        ' The expert is looked up by the AttachedBy id, and any "$" characters in
                        ' the name are shown as spaces.
                        .Cells(i, 4).Value = Replace(objEXpert.Name, "$", " ")

                        .Cells(i, 5).Value = "Date"

                        .Cells(i, 6).Value = " :"

                        ' Combines convertdate's date text with the long time format of the same
                        ' AttachedOn value.
                        .Cells(i, 7).Value = objFC.convertdate(dtGetAttachedDoc.Rows(i)("AttachedOn")) & " " & FormatDateTime(CDate(dtGetAttachedDoc.Rows(i)("AttachedOn")), DateFormat.LongTime)

                        .Cells(i, 8).Value = dtGetAttachedDoc.Rows(i)("Attachment")
                        .Columns(8).Visible = False

                        If Not dtGetAttachedDoc.Rows(i)("FolderName").ToString.Trim = "" Then
                            ' Backslashes are doubled and single quotes escaped so FolderName
                            ' survives inside the quoted JavaScript argument. For example, A\B's
                            ' becomes 'A\\B\'s'.
                            .Cells(i, 9).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Reports('" & dtGetAttachedDoc.Rows(i)("FolderName").ToString.Replace("\", "\\").Replace("'", "\'") & "')", "", "_self")
                            .Cells(i, 9).Value = "Reports"
                        End If

                    Next i

                    ' For any of the five drawing states listed, only row 0 is marked, with a grey
                    ' background and a check icon in place of the text icon.
                    If iDWGStatus = CSMsgFLow.VMsgDocument.DrawingApproval.Drawing Or iDWGStatus = CSMsgFLow.VMsgDocument.DrawingApproval.Split_Drawing Or iDWGStatus = CSMsgFLow.VMsgDocument.DrawingApproval.Drawing_Requested Or iDWGStatus = CSMsgFLow.VMsgDocument.DrawingApproval.Drawing_Prepared Or iDWGStatus = CSMsgFLow.VMsgDocument.DrawingApproval.Drawing_Forwarded Then
                        .Rows(0).BackColor = System.Drawing.Color.LightGray
                        .Cells(0, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\check.gif")
                    End If

                End With
            End If

        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try

        ' Runs even after an error, sizing the spread to the rows it holds.
        fnCommon.setExactSpreadHeight(fpAttachment, 0)

        clsVMsgDocument = Nothing
    End Sub

    Private Sub fillDocumentCheck(ByVal iProposalId As Long, ByVal piDeptID As Integer, ByVal sCasetype As String)

        ' Fills three document spreads, mandatory, optional and additional, for the given
        ' proposal, department and case type. Each comes from GetDocumentCheckList with its own
        ' document type and uses the same layout: 0 the attached flag, 1 the name, 2 and 3 the
        ' page range shown only when above 0, 4 the attachment link, and 5 the hidden stored path.
        ' Each row Tag holds the DocumentID.
        Dim objFC As New fnCommon
        fnCommon.SetSpreadHeaders(fpMandatoryDocuments.ActiveSheetView)
        fnCommon.SetSpreadHeaders(fpOptionalDocuments.ActiveSheetView)
        fnCommon.SetSpreadHeaders(FpAllDocuments.ActiveSheetView)


        Dim clsVMsgDocument As CSMsgFLow.VMsgDocument
        Dim clsNT_DocumentMaster As New RALNETEC.BPAMS.NT_DocumentMaster
        clsVMsgDocument = New CSMsgFLow.VMsgDocument
        Dim dtMandatoryDocumentList As DataTable, dtConditionalDocumentList As DataTable, dtAllDocumentList As DataTable
        Dim iRow As Integer 'index for fpMandatoryDocuments
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer 'index for FpAllDocuments

        'set the documents values for the mandatory spread
        i = 0
        ' All three spreads start empty, so a list with no documents shows no stale rows.
        fpMandatoryDocuments.ActiveSheetView.Rows.Count = 0
        fpOptionalDocuments.ActiveSheetView.Rows.Count = 0
        FpAllDocuments.ActiveSheetView.Rows.Count = 0

        Dim bMultiAttach As Boolean = False
        ' A MultipleAttachFiles value of "true" (any case) makes column 4 an "Attachments" link to
        ' clkOwnerDocs. That link passes the row, the spread's client id, the proposal, the
        ' document id and the case type, and column 5 is locked. Otherwise, column 4 shows the
        ' file name and links to a per-spread download function that takes only the row index.
        ' Rows with a blank Attachment get no link in either mode.
        Dim sMultiAttach As String = Config_Session.GetConfigValue("MultipleAttachFiles")
        If Not sMultiAttach = Nothing Then
            If sMultiAttach.Trim.ToLower = "true" Then
                bMultiAttach = True
            End If
        End If

        '===================Documents ID#1 Start==============================

        dtMandatoryDocumentList = clsNT_DocumentMaster.GetDocumentCheckList(sCasetype, RALNETEC.BPAMS.NT_DocumentMaster.DocumentType.Mandatory, iProposalId, , , , , , , , , piDeptID, , True, , True).Tables(0)

        If dtMandatoryDocumentList.Rows.Count > 0 Then
            With fpMandatoryDocuments.ActiveSheetView
                .Columns(5).Visible = False
                .Rows.Count = dtMandatoryDocumentList.Rows.Count
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Tag = dtMandatoryDocumentList.Rows(iRow)("DocumentID")
                    .Cells(iRow, 0).Value = dtMandatoryDocumentList.Rows(iRow)("AttachedFlag")
                    .Cells(iRow, 1).Value = dtMandatoryDocumentList.Rows(iRow)("DocumentName")
                    If dtMandatoryDocumentList.Rows(iRow)("PageNo") > 0 Then .Cells(iRow, 2).Value = dtMandatoryDocumentList.Rows(iRow)("PageNo")
                    If dtMandatoryDocumentList.Rows(iRow)("PageToNo") > 0 Then .Cells(iRow, 3).Value = dtMandatoryDocumentList.Rows(iRow)("PageToNo")

                    If bMultiAttach Then
                        If Not Trim(dtMandatoryDocumentList.Rows(iRow)("Attachment")) = "" Then
                            .Cells(iRow, 5).Value = dtMandatoryDocumentList.Rows(iRow)("Attachment")
                            .Cells(iRow, 5).Locked = True
                            .Cells(iRow, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkOwnerDocs(" & CStr(iRow) & "," & fpMandatoryDocuments.ClientID & "," & iProposalId & "," & dtMandatoryDocumentList.Rows(iRow)("DocumentID") & "," & sCasetype & ")", "", "_self")
                            .Cells(iRow, 4).Value = "Attachments"
                        End If


                    Else
                        If Not Trim(dtMandatoryDocumentList.Rows(iRow)("Attachment")) = "" Then
                            ' This spread uses DownloadDocAttach, while the optional and
                            ' additional spreads use DownloadConditionalDocAttach and
                            ' DownloadAllDocAttach. DocAttachmentClick later reads columns 5 and 4
                            ' of the chosen spread at the row given in hidDocAttachRowID.
                            .Cells(iRow, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:DownloadDocAttach(" & CStr(iRow) & " )", "", "_self")
                            .Cells(iRow, 4).Value = dtMandatoryDocumentList.Rows(iRow)("AttachmentFileName")
                            .Cells(iRow, 5).Value = dtMandatoryDocumentList.Rows(iRow)("Attachment")
                        End If
                    End If

                Next iRow
            End With
        Else
            fpMandatoryDocuments.ActiveSheetView.Rows.Count = 0
        End If

        '===================Documents ID#1 End==============================

        '===================Documents ID#2 Start==============================
        dtConditionalDocumentList = clsNT_DocumentMaster.GetDocumentCheckList(sCasetype, RALNETEC.BPAMS.NT_DocumentMaster.DocumentType.Optional, iProposalId, , , , , , , , , piDeptID, , True, , True).Tables(0)

        If dtConditionalDocumentList.Rows.Count > 0 Then
            With fpOptionalDocuments.ActiveSheetView
                .Columns(5).Visible = False
                .Rows.Count = dtConditionalDocumentList.Rows.Count
                For j = 0 To .Rows.Count - 1
                    .Rows(j).Tag = dtConditionalDocumentList.Rows(j)("DocumentID")
                    .Cells(j, 0).Value = dtConditionalDocumentList.Rows(j)("AttachedFlag")
                    .Cells(j, 1).Value = dtConditionalDocumentList.Rows(j)("DocumentName")
                    If dtConditionalDocumentList.Rows(j)("PageNo") > 0 Then .Cells(j, 2).Value = dtConditionalDocumentList.Rows(j)("PageNo")
                    If dtConditionalDocumentList.Rows(j)("PageToNo") > 0 Then .Cells(j, 3).Value = dtConditionalDocumentList.Rows(j)("PageToNo")
                    If bMultiAttach Then
                        If Not Trim(dtConditionalDocumentList.Rows(j)("Attachment")) = "" Then
                            .Cells(j, 5).Value = dtConditionalDocumentList.Rows(j)("Attachment")
                            .Cells(j, 5).Locked = True
                            .Cells(j, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkOwnerDocs(" & CStr(j) & "," & fpOptionalDocuments.ClientID & "," & iProposalId & "," & dtConditionalDocumentList.Rows(j)("DocumentID") & "," & sCasetype & ")", "", "_self")
                            .Cells(j, 4).Value = "Attachments"
                        End If
                    Else
                        If Not Trim(dtConditionalDocumentList.Rows(j)("Attachment")) = "" Then
                            .Cells(j, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:DownloadConditionalDocAttach(" & CStr(j) & " )", "", "_self")
                            .Cells(j, 4).Value = dtConditionalDocumentList.Rows(j)("AttachmentFileName")
                            .Cells(j, 5).Value = dtConditionalDocumentList.Rows(j)("Attachment")
                        End If
                    End If

                Next j
            End With
        Else
            fpOptionalDocuments.ActiveSheetView.Rows.Count = 0
        End If

        '===================Documents ID#2 End==============================


        dtAllDocumentList = clsNT_DocumentMaster.GetDocumentCheckList(sCasetype, RALNETEC.BPAMS.NT_DocumentMaster.DocumentType.Additional, iProposalId, , , , , , , , , piDeptID, , True, , True).Tables(0)

        If dtAllDocumentList.Rows.Count > 0 Then
            With FpAllDocuments.ActiveSheetView
                .Columns(5).Visible = False
                .Rows.Count = dtAllDocumentList.Rows.Count
                For k = 0 To .Rows.Count - 1
                    .Rows(k).Tag = dtAllDocumentList.Rows(k)("DocumentID")
                    .Cells(k, 0).Value = dtAllDocumentList.Rows(k)("AttachedFlag")
                    .Cells(k, 1).Value = dtAllDocumentList.Rows(k)("DocumentName")
                    If dtAllDocumentList.Rows(k)("PageNo") > 0 Then .Cells(k, 2).Value = dtAllDocumentList.Rows(k)("PageNo")
                    If dtAllDocumentList.Rows(k)("PageToNo") > 0 Then .Cells(k, 3).Value = dtAllDocumentList.Rows(k)("PageToNo")
                    If bMultiAttach Then
                        If Not Trim(dtAllDocumentList.Rows(k)("Attachment")) = "" Then
                            .Cells(k, 5).Value = dtAllDocumentList.Rows(k)("Attachment")
                            .Cells(k, 5).Locked = True
                            .Cells(k, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkOwnerDocs(" & CStr(k) & "," & FpAllDocuments.ClientID & "," & iProposalId & "," & dtAllDocumentList.Rows(k)("DocumentID") & "," & sCasetype & ")", "", "_self")
                            .Cells(k, 4).Value = "Attachments"
                        End If
                    Else
                        If Not Trim(dtAllDocumentList.Rows(k)("Attachment")) = "" Then
                            .Cells(k, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:DownloadAllDocAttach(" & CStr(k) & " )", "", "_self")
                            .Cells(k, 4).Value = dtAllDocumentList.Rows(k)("AttachmentFileName")
                            .Cells(k, 5).Value = dtAllDocumentList.Rows(k)("Attachment")
                        End If
                    End If
                Next k
            End With
        Else
            FpAllDocuments.ActiveSheetView.Rows.Count = 0
        End If

        ' Heights are fixed only after all three spreads are filled, so each matches its final row
        ' count.
        fnCommon.setExactSpreadHeight(fpMandatoryDocuments, 0)
        dtMandatoryDocumentList = Nothing
        fnCommon.setExactSpreadHeight(fpOptionalDocuments, 0)
        dtConditionalDocumentList = Nothing
        fnCommon.setExactSpreadHeight(FpAllDocuments, 0)
        dtAllDocumentList = Nothing

    End Sub

    ''' <summary>
    ''' Downloads the attachment at row hidDocAttachRowID of the spread named by sFP: "FPM" for
    ''' mandatory, "FPO" for optional or "ALL" for additional. Column 5 supplies the stored path and
    ''' column 4 the name sent to the browser, so the spread must still hold the rows written by
    ''' fillDocumentCheck.
    ''' </summary>
    Private Sub DocAttachmentClick(ByVal sFP As String)
        'spl handling
        Dim sFilePath As String
        Dim objProposalAppendix As RALNETEC.BPAMS.ProposalAppendixA
        objProposalAppendix = New RALNETEC.BPAMS.ProposalAppendixA
        objProposalAppendix.getCALRERAProposalAppendixA(1, hidProposalID.Value)

        Dim strDoc As String
        strDoc = BPAMSCommon.getFilePath(hidProposalID.Value)

        objProposalAppendix = Nothing
        Dim iRowIndex As Integer
        iRowIndex = CInt(hidDocAttachRowID.Value)
        Dim arAttchmentFile() As String
        Dim sFile As String
        Dim sFileName As String
        Dim sAttachmentFilePath As String
        Dim sAttachmentFileOrgName As String
        Dim fileSource As String = Config_Session.UploadedFilePhysicalPath()

        If sFP = "FPM" Then
            With fpMandatoryDocuments.ActiveSheetView
                sAttachmentFilePath = .Cells(iRowIndex, 5).Value
                sAttachmentFileOrgName = .Cells(iRowIndex, 4).Value
            End With
        ElseIf sFP = "FPO" Then
            With fpOptionalDocuments.ActiveSheetView
                sAttachmentFilePath = .Cells(iRowIndex, 5).Value
                sAttachmentFileOrgName = .Cells(iRowIndex, 4).Value
            End With
        ElseIf sFP = "ALL" Then
            With FpAllDocuments.ActiveSheetView
                sAttachmentFilePath = .Cells(iRowIndex, 5).Value
                sAttachmentFileOrgName = .Cells(iRowIndex, 4).Value
            End With
        End If

        ' The part after "\Doc\DocDepo\" is looked for first under the proposal's OwnerDoc folder;
        ' if absent, the stored path is used under the upload root. For example,
        ' "X\Doc\DocDepo\d1.pdf" is first tried as root + proposal folder + "\OwnerDoc\d1.pdf". A
        ' path without that marker gives the missing-file message.
        arAttchmentFile = Split(sAttachmentFilePath, "\Doc\DocDepo\")
        If arAttchmentFile.Length > 1 Then
            sFile = arAttchmentFile(1)
            sFileName = fileSource & strDoc & "\OwnerDoc\" & sFile
            If System.IO.File.Exists(sFileName) = True Then
                sFilePath = sFileName
            Else
                sFilePath = fileSource & sAttachmentFilePath
            End If

            Dim objFileInfo As System.IO.FileInfo
            objFileInfo = New System.IO.FileInfo(sFilePath)

            Dim objstr As String
            objstr = sFile


            If objFileInfo.Exists = True Then
                ' Clear discards buffered page output so only the file is sent, and Response.End
                ' stops further rendering.
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" & sAttachmentFileOrgName)
                Response.AddHeader("Content-Length", objFileInfo.Length.ToString)
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(objFileInfo.FullName)
                Response.End()
            Else
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If

        objProposalAppendix = Nothing
    End Sub
End Class
