Imports RALNETEC.DataAccess.clsFunctions
Imports CSMsgFLow
Imports CSWorkFlow
Imports RALNETEC.BPAMS
Imports RALNETEC.DataAccess
Imports RALNETEC.Notification
Imports RALNETEC.VO
Imports seConfigBPAMS
Imports seDataAccess
Imports System.Data
Imports System.IO
Imports System.Web.HttpServerUtility
Imports System.Web.HttpRequest
Imports BPAMS.BLL
Imports Telerik.WebControls
Imports FarPoint.Web.Spread
Imports System.Xml
Imports BPAMS.DCR.Common

Partial Class SetFileUpload
    Inherits System.Web.UI.Page

#Region "Controls"


#End Region

    ''' <summary>
    ''' Handles a building-proposal page's document checklist and its file exchange. Most handlers
    ''' first call getProposalInformation, which fills hidden fields such as hidPath, hidProposalId
    ''' and hidDataBaseUsed. Everything after that depends on those fields, because files live under
    ''' UploadedFilePhysicalPath in a "Proposal\&lt;hidPath&gt;" folder tree. Upload handlers first
    ''' check the proposal's approval and scrutiny status, then confirm that the client-supplied
    ''' relative path resolves inside the upload folder. Only then do they copy the file to a fixed
    ''' name in that tree. Download handlers stream one fixed or looked-up file and end the
    ''' response. SaveDocmentCheckList persists the ticked rows of the two document spreads through
    ''' NT_DocumentMaster.
    ''' </summary>
    Private Sub SaveDocmentCheckList(ByVal iProposalID As Long, ByVal iCaseType As Long)
        Dim objDocumentMaster As New RALNETEC.BPAMS.NT_DocumentMaster
        Dim iCnt As Int32
        Dim strVersionNo As String = ""
        Dim strRemark As String = ""
        Dim iNormInitiatedID As String

        ' The user ID is read from session and kept as a string, and every saved checklist row
        ' passes it on. The enum is parsed by name, so a session key renamed in Config_Session
        ' would fail here before any row is saved.
        iNormInitiatedID = CType(Config_Session.GetSessionValue([Enum].Parse(GetType(Config_Session.enConfigKeys), Config_Session.enConfigKeys.NUUserID)), String)

        Dim objSheetview As SheetView

        ' Committing pending grid edits before reading cells means values typed on the client in
        ' this postback are seen. Without it, the loop could read stale cell values.
        fpMandatoryDocuments.SaveChanges()

        objSheetview = fpMandatoryDocuments.ActiveSheetView

        ' Each row counts as selected only when column 0 holds 1. Columns 6 and 7 give the version
        ' and remark. Columns 10, 2, 4 and 3 and the row Tag are passed to the save call
        ' unchanged.
        For iCnt = 0 To objSheetview.Rows.Count - 1
            If objSheetview.Cells(iCnt, 0).Value = 1 Then
                If Not objSheetview.Cells(iCnt, 6).Value Is Nothing Then
                    strVersionNo = objSheetview.Cells(iCnt, 6).Value.ToString
                End If
                If Not objSheetview.Cells(iCnt, 7).Value Is Nothing Then
                    strRemark = objSheetview.Cells(iCnt, 7).Value.ToString
                End If
                ' Mandatory rows are saved only when both version and remark are non-blank. For
                ' example, version "2" with an empty remark skips the row.
                If (strVersionNo.Trim <> "") And (strRemark.Trim <> "") Then
                    objDocumentMaster.SaveDocmentCheckList(iProposalID, objSheetview.Rows(iCnt).Tag, objSheetview.Cells(iCnt, 0).Value, objSheetview.Cells(iCnt, 10).Value, objSheetview.Cells(iCnt, 2).Value, Val(CType(iCaseType, Integer)), objSheetview.Cells(iCnt, 4).Value, iNormInitiatedID, objSheetview.Cells(iCnt, 3).Value, "", "", strRemark, strVersionNo, 0, 0, 0, Nothing, Nothing, Nothing, "", New Date, "", 0, MessageState.Submitted)
                End If
            End If
            ' The reset is needed because the two texts are only assigned when their cells are
            ' non-Nothing. Without it, a row with an empty cell would inherit the previous row's
            ' version or remark.
            strVersionNo = String.Empty
            strRemark = String.Empty
        Next

        objSheetview = Nothing


        ' The optional spread goes through the same steps as the mandatory one, with the same
        ' column layout.
        fpOptionalDocuments.SaveChanges()
        objSheetview = fpOptionalDocuments.ActiveSheetView
        For iCnt = 0 To objSheetview.Rows.Count - 1
            If objSheetview.Cells(iCnt, 0).Value = 1 Then
                If Not objSheetview.Cells(iCnt, 6).Value Is Nothing Then
                    strVersionNo = objSheetview.Cells(iCnt, 6).Value.ToString
                End If
                If Not objSheetview.Cells(iCnt, 7).Value Is Nothing Then
                    strRemark = objSheetview.Cells(iCnt, 7).Value.ToString
                End If
                ' Optional rows use Or, unlike the mandatory loop. A row is saved when either the
                ' version or the remark is non-blank, so version "1" with no remark is saved here.
                If (Trim(strVersionNo) <> "") Or (Trim(strRemark) <> "") Then
                    objDocumentMaster.SaveDocmentCheckList(iProposalID, objSheetview.Rows(iCnt).Tag, objSheetview.Cells(iCnt, 0).Value, objSheetview.Cells(iCnt, 10).Value, objSheetview.Cells(iCnt, 2).Value, Val(CType(iCaseType, Integer)), objSheetview.Cells(iCnt, 4).Value, iNormInitiatedID, objSheetview.Cells(iCnt, 3).Value, "", "", strRemark, strVersionNo, 0, 0, 0, Nothing, Nothing, Nothing, "", New Date, "", 0, MessageState.Submitted)
                End If
            End If
            strVersionNo = String.Empty
            strRemark = String.Empty
        Next
        objSheetview = Nothing
        objDocumentMaster = Nothing

    End Sub


    ''' <summary>
    ''' Rebuilds the edit view and decides whether the Run DCR row and the Save button are
    ''' available. fillAttachmentDetails and FileExistCheck run before the visibility checks, which
    ''' read hidFileExits and hidDocFileExits.
    ''' </summary>
    Protected Sub EditPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditPage.Click
        fnCommon.SetSpreadHeaders(fpMandatoryDocuments.ActiveSheetView)
        fnCommon.SetSpreadHeaders(fpOptionalDocuments.ActiveSheetView)
        ' The script is queued on the Ajax manager and runs on the client after this callback
        ' returns.
        RadAjaxManager1.ResponseScripts.Add("javascript:clkShowTable();")
        fillAttachmentDetails()
        FileExistCheck()
        fillDocumentCheck(hidProposalId.Value, hidCaseType.Value)
        ' Users whose designation matches the configured architect, license engineer or structural
        ' engineer ID never see the Run DCR row.
        If hidDesignationID.Value = Config_Session.GetConfigValue("ArchitectID") Or hidDesignationID.Value = Config_Session.GetConfigValue("LicenseEngineer") Or hidDesignationID.Value = Config_Session.GetConfigValue("StructuralEngineerID") Then
            trRunDCR.Visible = False
        Else
            ' For other users, the row is considered only when the file-exists flag is 1 and the
            ' annexure record for the proposal has CheckList1 equal to 1.
            If Val(hidFileExits.Value) = 1 Then
                Dim oChkList As New RALNETEC.BPAMS.B_Project_AnnexureA2
                oChkList.GetByProposalID(hidProposalId.Value)
                If Not oChkList Is Nothing Then
                    ' Only a record that loaded with a ProposalID above zero is trusted for the
                    ' checklist flag.
                    If oChkList.ProposalID > 0 Then
                        If Val(oChkList.CheckList1) = 1 Then
                            hidChecklist.Value = 1
                            ' Both inner branches show the Run DCR row. The label/number swap
                            ' happens only when the flag's text is not exactly "1", for example "
                            ' 1", which Val still reads as 1.
                            If hidFileExits.Value <> "1" Then
                                trRunDCR.Visible = True
                                trFileLable.Visible = True
                                trFileNo.Visible = False
                            Else
                                If hidChecklist.Value = "1" Then
                                    trRunDCR.Visible = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Save is disabled only when both the document file flag and the drawing file flag are 1.
        ' The string values are converted to numbers for the comparison.
        If hidDocFileExits.Value = 1 And hidFileExits.Value = 1 Then
            btnSave.Disabled = True
        Else
            btnSave.Disabled = False
        End If


        ' Proposal details are loaded only when Run DCR is offered, so its data is ready for that
        ' action.
        If trRunDCR.Visible = True Then
            getProposalInformation()
        End If
    End Sub

    ''' <summary>
    ''' Copies an uploaded scrutiny report into the proposal's Report folder under a fixed name,
    ''' chosen from the kind of report that was detected.
    ''' </summary>
    Protected Sub lnkbtnUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkbtnUpload.Click
        Try
            Dim strParentFolderName As String
            Dim PhyParentPath As String
            Dim SubFolderPath As String
            Dim PreviousCheck As String
            getProposalInformation()

            ' With the CheckApproveStatus setting at "1", an approved proposal blocks re-upload.
            ' "new" databases read the message state of the project document, and others read the
            ' appendix record's ProposalStatus. In both cases "3" stops the upload.
            If Trim(Config_Session.GetConfigValue("CheckApproveStatus")) = "1" Then
                If Trim(hidDataBaseUsed.Value).ToLower = "new" Then
                    Dim objPropDetails As New B_ProjectDetails
                    objPropDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalID, hidProposalId.Value, "TCDataSource")
                    If Trim(objPropDetails.GetMessageState(objPropDetails.DocId) = "3") Then
                        RadAjaxManager1.Alert("File is Already Approved")
                        Exit Sub
                    End If
                Else
                    Dim objAnnexA As New ProposalAppendixA
                    objAnnexA.getCALRERAProposalAppendixA(1, hidProposalId.Value)
                    If Trim(objAnnexA.ProposalStatus) = "3" Then
                        RadAjaxManager1.Alert("File is Already Approved")
                        Exit Sub
                    End If
                End If
            End If

            ' With the CheckScrutinyDone setting at "1", a drawing sub-status of "4" also stops
            ' the upload, as the alert text says.
            If Trim(Config_Session.GetConfigValue("CheckScrutinyDone")) = "1" Then
                Dim objProposalStatus As New BP_Proposal_Status
                objProposalStatus.GetByProcessID(hidProposalId.Value, "TCDataSource")
                If Trim(objProposalStatus.DwgSubStatus) = "4" Then
                    RadAjaxManager1.Alert("Scrutiny is Already done")
                    Exit Sub
                End If
            End If

            ' The hidden path comes from the client, so the combined physical path must lie inside
            ' the upload folder before anything is copied.
            If Trim(hidReportFilePath.Value) <> "" AndAlso BPAMSCommon.IsInsideUploadFolder(Config_Session.UploadedFilePhysicalPath() & hidReportFilePath.Value) Then
                PreviousCheck = ""
                ' The detected report kind is lowercased before matching. A result of "PlotArea"
                ' becomes "plotarea" and is copied to Proposal\<hidPath>\Report\plotarea.html,
                ' replacing any earlier copy.
                PreviousCheck = CheckAutoDCRReportsString(hidPath.Value)
                strParentFolderName = hidPath.Value
                SubFolderPath = "Proposal\" & strParentFolderName
                PhyParentPath = ""

                Select Case Trim(PreviousCheck).ToLower()
                    Case "failedlist"
                        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\Report\failedlist.html"
                        File.Copy(Config_Session.UploadedFilePhysicalPath & hidReportFilePath.Value, PhyParentPath, True)
                    Case "plotarea"
                        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\Report\plotarea.html"
                        File.Copy(Config_Session.UploadedFilePhysicalPath & hidReportFilePath.Value, PhyParentPath, True)
                    Case "checklist"
                        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\Report\checklist.html"
                        File.Copy(Config_Session.UploadedFilePhysicalPath & hidReportFilePath.Value, PhyParentPath, True)
                    Case "ldawg"
                        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\Report\LD_AMG.html"
                        File.Copy(Config_Session.UploadedFilePhysicalPath & hidReportFilePath.Value, PhyParentPath, True)
                    Case "pdcrreport"
                        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\Report\PDCRReport.html"
                        File.Copy(Config_Session.UploadedFilePhysicalPath & hidReportFilePath.Value, PhyParentPath, True)
                    Case "predcr"
                        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\Report\PreDCR.html"
                        File.Copy(Config_Session.UploadedFilePhysicalPath & hidReportFilePath.Value, PhyParentPath, True)
                    Case "ldpredcr"
                        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\Report\LD_PreDCR.html"
                        File.Copy(Config_Session.UploadedFilePhysicalPath & hidReportFilePath.Value, PhyParentPath, True)
                    Case "firereport"
                        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\Report\FireReport.html"
                        File.Copy(Config_Session.UploadedFilePhysicalPath & hidReportFilePath.Value, PhyParentPath, True)
                    ' An unrecognised kind, including an empty one, clears the hidden path and
                    ' asks for scrutiny reports without copying anything.
                    Case Else
                        hidReportFilePath.Value = ""
                        RadAjaxManager1.Alert("Please Upload Scrutiny Reports")
                        Exit Sub
                End Select

                RadAjaxManager1.Alert("Report Uploaded Successfully")
            Else
                RadAjaxManager1.Alert("Please Upload Report")
            End If

            ' The hidden path is cleared on success and on failure, so a later postback cannot
            ' resend the same file path.
            hidReportFilePath.Value = ""
        Catch ex As Exception
            hidReportFilePath.Value = ""
            ErrorLog(Now, "BPAMSCommon", "SetUploadPage", "lnkbtnUpload_Click", ex.Message + " Trace : " + ex.StackTrace)
            RadAjaxManager1.Alert("Report Upload Failed")
        End Try
    End Sub


    ''' <summary>
    ''' Uploads the Data.xml for the proposal and loads its contents through StoreDataXML. The
    ''' approval and scrutiny checks are the same as for report upload.
    ''' </summary>
    Protected Sub lnkbtnUploadXML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkbtnUploadXML.Click
        Try
            Dim FileNetDocumentPath As String
            Dim strParentFolderName As String
            Dim PhyParentPath As String
            Dim SubFolderPath As String
            Dim PreviousCheck As String
            getProposalInformation()

            If Trim(Config_Session.GetConfigValue("CheckApproveStatus")) = "1" Then
                If Trim(hidDataBaseUsed.Value).ToLower = "new" Then
                    Dim objPropDetails As New B_ProjectDetails
                    objPropDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalID, hidProposalId.Value, "TCDataSource")
                    If Trim(objPropDetails.GetMessageState(objPropDetails.DocId) = "3") Then
                        RadAjaxManager1.Alert("File is Already Approved")
                        Exit Sub
                    End If
                Else
                    Dim objAnnexA As New ProposalAppendixA
                    objAnnexA.getCALRERAProposalAppendixA(1, hidProposalId.Value)
                    If Trim(objAnnexA.ProposalStatus) = "3" Then
                        RadAjaxManager1.Alert("File is Already Approved")
                        Exit Sub
                    End If
                End If
            End If


            If Trim(Config_Session.GetConfigValue("CheckScrutinyDone")) = "1" Then
                Dim objProposalStatus As New BP_Proposal_Status
                objProposalStatus.GetByProcessID(hidProposalId.Value, "TCDataSource")
                If Trim(objProposalStatus.DwgSubStatus) = "4" Then
                    RadAjaxManager1.Alert("Scrutiny is Already done")
                    Exit Sub
                End If
            End If

            ' The same inside-upload-folder check applies to the XML path before any copy.
            If hidXMLFilePath.Value <> "" AndAlso BPAMSCommon.IsInsideUploadFolder(Config_Session.UploadedFilePhysicalPath() & hidXMLFilePath.Value) Then
                ' The AutoDCR reports must already exist for the proposal folder. Otherwise the
                ' user is told to run AutoDCR and nothing is copied.
                If CheckAutoDCRReports(hidPath.Value) = False Then
                    RadAjaxManager1.Alert("Please Run AutoDCR.")
                Else
                    strParentFolderName = hidPath.Value
                    SubFolderPath = "Proposal\" & strParentFolderName
                    FileNetDocumentPath = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")

                    PreviousCheck = CheckAutoDCRXMLString(hidPath.Value)
                    PhyParentPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\Data.xml"
                    ' Unlike the report switch, this comparison is case-sensitive and untrimmed,
                    ' so only exactly "data" lets the file through.
                    If PreviousCheck = "data" Then
                        File.Copy(Config_Session.UploadedFilePhysicalPath() & hidXMLFilePath.Value, PhyParentPath, True)
                        Dim objstore As New StoreDataXML
                        ' The parser reads the copy just written to Proposal\<hidPath>\Data.xml,
                        ' not the uploaded source. The copy must therefore succeed first.
                        objstore.GetAllDataXML(hidProposalId.Value, Config_Session.UploadedFilePhysicalPath & "Proposal\" & hidPath.Value & "\Data.xml", True, True, 1)
                        objstore = Nothing
                        RadAjaxManager1.Alert("XML file Uploaded Successfully")
                    Else
                        RadAjaxManager1.Alert("XML file not Uploaded")
                    End If
                End If
            Else
                RadAjaxManager1.Alert("Please Upload XML File")
            End If

            hidXMLFilePath.Value = ""
        Catch ex As Exception
            ' Failures here are only logged and no alert is shown. In this case the hidden XML
            ' path keeps its value.
            ErrorLog(Now, "BPAMSCommon", "SetUploadPage", "lnkbtnUploadXML_Click", ex.Message + " Trace : " + ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Uploads the development certificate PDF. This is the reverse of the other uploads: it is
    ''' allowed only when the proposal is approved, and no configuration setting gates the check.
    ''' </summary>
    Protected Sub lnkbtnUploadCertificate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkbtnUploadCertificate.Click
        Try
            Dim FileNetDocumentPath As String
            Dim strParentFolderName As String
            Dim PhyParentPath As String
            Dim SubFolderPath As String
            Dim PreviousCheck As String
            Dim ParentPhyPath As String
            Dim CopyFromPath As String
            Dim CopyToPath As String
            Dim blnApproved As Boolean
            getProposalInformation()

            blnApproved = False

            ' "new" databases use the project document's message state and others use the appendix
            ' ProposalStatus. Any value other than "3" alerts and exits.
            If Trim(hidDataBaseUsed.Value).ToLower = "new" Then
                Dim objPropDetails As New B_ProjectDetails
                objPropDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalID, hidProposalId.Value, "TCDataSource")
                If Trim(objPropDetails.GetMessageState(objPropDetails.DocId) = "3") Then
                    blnApproved = True
                Else
                    RadAjaxManager1.Alert("File not Approved")
                    blnApproved = False
                    Exit Sub
                End If
            Else
                Dim objAnnexA As New ProposalAppendixA
                objAnnexA.getCALRERAProposalAppendixA(1, hidProposalId.Value)
                If Trim(objAnnexA.ProposalStatus) = "3" Then
                    blnApproved = True
                Else
                    RadAjaxManager1.Alert("File not Approved")
                    blnApproved = False
                    Exit Sub
                End If
            End If

            If hidCertificateFilePath.Value <> "" AndAlso BPAMSCommon.IsInsideUploadFolder(Config_Session.UploadedFilePhysicalPath() & hidCertificateFilePath.Value) Then
                If blnApproved Then
                    strParentFolderName = hidPath.Value
                    ParentPhyPath = ""
                    CopyFromPath = ""
                    SubFolderPath = "Proposal\" & strParentFolderName
                    FileNetDocumentPath = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")

                    PreviousCheck = CheckAutoDCRXMLString(hidPath.Value)
                    'OverWriting Code 
                    ParentPhyPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\History"
                    ' The History and DevelopmentCertificate folders are created on first use, so
                    ' the copies below do not fail on a missing directory.
                    If Not Directory.Exists(ParentPhyPath) Then
                        Directory.CreateDirectory(ParentPhyPath)
                    End If
                    PhyParentPath = Config_Session.UploadedFilePhysicalPath() & SubFolderPath & "\DevelopmentCertificate"
                    If Not Directory.Exists(PhyParentPath) Then
                        Directory.CreateDirectory(PhyParentPath)
                    End If
                    CopyToPath = PhyParentPath & "\DevelopmentCertificate.Pdf" 'Path Where Copy Has to store 

                    ' An existing certificate is first archived into History under a name built
                    ' from the current time in the "dd-MM-yyyy HH-mm-ss" pattern plus
                    ' "_DevelopmentCertificate.Pdf". The new file then overwrites
                    ' DevelopmentCertificate.Pdf. Two uploads in the same second would archive to
                    ' the same name, and the second archive copy overwrites the first.
                    If File.Exists(CopyToPath) Then
                        File.Copy(CopyToPath, ParentPhyPath & "\" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & "_DevelopmentCertificate.Pdf", True)
                        File.Copy(Config_Session.UploadedFilePhysicalPath() & hidCertificateFilePath.Value, CopyToPath, True)
                    Else
                        File.Copy(Config_Session.UploadedFilePhysicalPath() & hidCertificateFilePath.Value, CopyToPath, True)
                    End If
                    ' The flag tells the page that a certificate now exists for download.
                    hidCertificateFileExits.Value = "1"
                    RadAjaxManager1.Alert("file Uploaded Successfully")
                Else
                    RadAjaxManager1.Alert("File is not Approved")
                    blnApproved = False
                    Exit Sub
                End If
            Else
                RadAjaxManager1.Alert("Please Upload PDF File")
            End If

            hidCertificateFilePath.Value = ""
        Catch ex As Exception
            ErrorLog(Now, "BPAMSCommon", "SetUploadPage", "lnkbtnUploadCertificate_Click", ex.Message + " Trace : " + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Streams Proposal\&lt;hidPath&gt;\Data.xml as an attachment. If it is missing, the error
    ''' label is set instead.
    ''' </summary>
    Protected Sub lnkbtnDownloadXML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkbtnDownloadXML.Click
        Dim PhyParentPath As String
        Dim SubFolderPath As String
        getProposalInformation()
        SubFolderPath = "Proposal\" & hidPath.Value & "\Data.xml"
        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & "\" & SubFolderPath
        Dim AppFilePath As String = Config_Session.UploadedFilePAth() & "\" & SubFolderPath

        If File.Exists(PhyParentPath) Then
            Dim objFileInfo As FileInfo = New FileInfo(PhyParentPath)
            If objFileInfo.Exists Then
                ' Clearing the response drops any page output already buffered, so the download
                ' holds only the file bytes. Response.End then stops the page from rendering after
                ' the file.
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=Data.xml")
                Response.AddHeader("Content-Length", objFileInfo.Length.ToString())
                Response.ContentType = "application/xml"
                Response.WriteFile(objFileInfo.FullName)
                Response.End()
            Else
                lblError.Text = "XML Does not Exist!"
            End If
        Else
            lblError.Text = "XML Does not Exist!"
        End If


    End Sub

    ''' <summary>
    ''' Streams the stored development certificate in the same way as the XML download.
    ''' </summary>
    Protected Sub lnkbtnDownloadCertificate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkbtnDownloadCertificate.Click
        Dim PhyParentPath As String
        Dim SubFolderPath As String
        getProposalInformation()
        SubFolderPath = "Proposal\" & hidPath.Value & "\DevelopmentCertificate\DevelopmentCertificate.Pdf"
        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & "\" & SubFolderPath

        Dim AppFilePath As String = Config_Session.UploadedFilePAth() & "\" & SubFolderPath

        Try
            If File.Exists(PhyParentPath) Then
                Dim objFileInfo As FileInfo = New FileInfo(PhyParentPath)
                If objFileInfo.Exists Then
                    Response.Clear()
                    Response.AddHeader("Content-Disposition", "attachment; filename=DevelopmentCertificate.Pdf")
                    Response.AddHeader("Content-Length", objFileInfo.Length.ToString())
                    Response.ContentType = "application/Pdf"
                    Response.WriteFile(objFileInfo.FullName)
                    Response.End()
                Else
                    lblError.Text = "File Does not Exist!"
                End If
            Else
                lblError.Text = "File Does not Exist!"
            End If
        Catch exAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ErrorLog(Now, "BPAMSCommon", "SetUploadPage", "lnkbtnDownloadCertificate_Click", ex.Message + " Trace : " + ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Downloads the approved drawing recorded for the message in hidMessageID. The stored
    ''' attachment path comes from getRecordAttachment.
    ''' </summary>
    Protected Sub lnkbtnDownloadDrawing_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkbtnDownloadDrawing.Click
        Dim PhyParentPath As String
        Dim SubFolderPath As String
        Dim strResult As String

        getProposalInformation()

        strResult = getRecordAttachment()
        ' Stored paths use "##" as the folder separator. "Proposal##12##a$_$plan.dwg" becomes
        ' "Proposal\12\a$_$plan.dwg".
        SubFolderPath = strResult.Replace("##", "\")
        ' When no drawing is found, the path is just the upload root plus "\". File.Exists returns
        ' False for a directory, so the "Drawing Does not Exist!" branch is taken.
        PhyParentPath = Config_Session.UploadedFilePhysicalPath() & "\" & SubFolderPath

        Dim AppFilePath As String = Config_Session.UploadedFilePAth() & "\" & SubFolderPath


        If File.Exists(PhyParentPath) Then
            Dim objFileInfo As FileInfo = New FileInfo(PhyParentPath)
            If objFileInfo.Exists Then
                Response.Clear()
                ' The download name is the part after the first "$_$" marker in the stored file
                ' name. "a$_$plan.dwg" is offered as "plan.dwg". A stored name without the marker
                ' makes the index 1 lookup throw.
                Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(System.IO.Path.GetFileName(PhyParentPath), "$_$")(1).ToString)
                Response.AddHeader("Content-Length", objFileInfo.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(objFileInfo.FullName)
                Response.End()
            Else
                lblError.Text = "Drawing Does not Exist!"
            End If
        Else
            lblError.Text = "Drawing Does not Exist!"
        End If

    End Sub

    ''' <summary>
    ''' Returns the Attachment column of the first row that GetApprovedDrawing gives for the message
    ''' ID, filtered to ".DWG". It returns an empty string when the table is Nothing or has no rows.
    ''' </summary>
    Private Function getRecordAttachment() As String
        Dim dt As New DataTable
        Dim objMessageComm As VMsgDocument
        Dim objRecord As New Record_Attachments
        Dim strResult As String = ""
        objMessageComm = New VMsgDocument
        ' Val turns a blank or non-numeric hidden message ID into 0 before the lookup.
        dt = VMsgDocument.GetApprovedDrawing(Val(hidMessageID.Value), -1, 0, "AttachedOn", False, ".DWG", 0).Tables(0)
        If Not dt Is Nothing Then
            If dt.Rows.Count > 0 Then
                strResult = dt.Rows(0)("Attachment")
            Else
                strResult = ""
            End If
        Else
            strResult = ""
        End If
        Return strResult

    End Function

End Class
