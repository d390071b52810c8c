Imports System.Web.Services
Imports RALNETEC.Notification
Imports System.IO
Imports System.Drawing
Imports System.Web.HttpContext
Imports CSWorkFlow.WFEngine
Imports RALNETEC.BPAMS
Imports RALNETEC.Workflow.Engine
Imports FarPoint.Web.Spread
Imports FarPoint.CalcEngine
Imports FarPoint.Web.Spread.Model
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Color

Partial Public Class ViewProposal
    Inherits System.Web.UI.Page


#Region "Declarations"
#End Region

#Region "Page Load"
    ''' <summary>
    ''' Fills the challan grid with one row per returned challan. The columns are a details link,
    ''' the challan number, the receipt number, the payment status, the authority's amount and a
    ''' receipt link. When the query returns no rows, Tab5 is hidden instead.
    ''' </summary>
    Private Sub fillPaymentDetails()

        Dim objBPCC As RALNETEC.BPAMS.B_ProposalChallans = New RALNETEC.BPAMS.B_ProposalChallans
        Dim common As fnCommon = New fnCommon
        Dim dsInfo As DataSet = New DataSet
        Dim sChallanType As String
        Dim sChallanStatus As String
        Dim iPropChallanCount As Integer
        Dim bIsUsedFastReportForDemandNote As Boolean = False
        Dim iChallanType As Integer

        If hidDesignationID.Value = Val(seConfigBPAMS.Config_Session.GetConfigValue("singlewin")) Then
            iChallanType = IIf(Val(seConfigBPAMS.Config_Session.GetConfigValue("InwardChallanType")) > 0, Val(seConfigBPAMS.Config_Session.GetConfigValue("InwardChallanType")), 3)  'if InwardChallanType not configured by default challan type will be Inward Challan.
        Else
            iChallanType = RALNETEC.BPAMS.clsEnums.enChallanType.Inward_Challan
        End If
        ' Only challans with Active status are requested, sorted ascending, and each returned row
        ' becomes one grid row below.
        dsInfo = objBPCC.GetChallanRecordByProposalId(hidProposalID.Text, -1, clsEnums.enChallanType.NotDefined, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Active, "", System.Windows.Forms.SortOrder.Ascending, clsEnums.enPaymentStatus.NotDefined, "-1", "", "-1", "-1", False, "")

        ' The three paths from the PaymentList.aspx settings are put in hidden fields so that they
        ' reach the browser with the page.
        hidDemandNotePath.Value = BPAMSCommon.getClientPath("PaymentList.aspx", 12, 0)
        hidRecieptPath.Value = BPAMSCommon.getClientPath("PaymentList.aspx", 12, 1)
        hidDemandNoteFrxPath.Value = BPAMSCommon.getClientPath("PaymentList.aspx", 12, 2)


        ' FastReport mode is on only when the setting is exactly "Yes". A blank, missing or
        ' differently cased value leaves it off.
        If Not String.IsNullOrEmpty(Trim(seConfigBPAMS.Config_Session.GetConfigValue("UsedFastReportForDemandNote"))) Then
            If seConfigBPAMS.Config_Session.GetConfigValue("UsedFastReportForDemandNote") = "Yes" Then
                bIsUsedFastReportForDemandNote = True
            End If
        End If

        ' For a designation listed in ConsultantsIDs, column 5, the receipt link, is hidden.
        If BPAMSCommon.checkIDAvailable(hidDesignationID.Value, seConfigBPAMS.Config_Session.GetConfigValue("ConsultantsIDs")) Then
            fpChallanInformation.Columns(5).Visible = False
        End If

        With fpChallanInformation

            If Not dsInfo Is Nothing Then
                If dsInfo.Tables(0).Rows.Count > 0 Then
                    .Rows.Count = dsInfo.Tables(0).Rows.Count

                    For i = 0 To dsInfo.Tables(0).Rows.Count - 1

                        ' The row's Tag holds the ChallanID. It is the first argument of every
                        ' javascript link in the row and the key for the detail and receipt
                        ' lookups.
                        .Rows(i).Tag = dsInfo.Tables(0).Rows(i).Item("ChallanID")
                        sChallanType = dsInfo.Tables(0).Rows(i).Item("ChallanType")

                        sChallanStatus = Trim(dsInfo.Tables(0).Rows(i).Item("PaymentStatus"))
                        Dim objPPDCC As New RALNETEC.BPAMS.B_ProposalChallans
                        ' The challan's own record is loaded to learn its ChallanType, which picks
                        ' the link target when FastReport mode is on.
                        objPPDCC.GetMyDetail(.Rows(i).Tag, clsEnums.enChallanType.NotDefined, "ALL", clsEnums.enChallanStatus.NotDefined, "", System.Windows.Forms.SortOrder.Ascending)
                        If bIsUsedFastReportForDemandNote Then
                            ' In FastReport mode, consolidated and lump-sum challans still use
                            ' ShowDetails, and every other type calls ShowDetailsUsingFrx with the
                            ' type as a third argument. For example, challan 42 of proposal 7 with
                            ' another type, say 5, gives "javascript:ShowDetailsUsingFrx(42,7,5)".
                            If (objPPDCC.ChallanType = clsEnums.enChallanType.Consolidated_chalan) Or (objPPDCC.ChallanType = clsEnums.enChallanType.lumsumdues) Then
                                .Cells(i, 0).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowDetails(" & .Rows(i).Tag & "," & hidProposalID.Text + ")", seConfigBPAMS.Config_Session.ImagePath() & "..\images\icons\Sanction.gif", """_self""")
                            Else
                                .Cells(i, 0).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowDetailsUsingFrx(" & .Rows(i).Tag & "," & hidProposalID.Text + "," & objPPDCC.ChallanType & ")", seConfigBPAMS.Config_Session.ImagePath() & "..\images\icons\Sanction.gif", """_self""")
                            End If
                        Else
                            .Cells(i, 0).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowDetails(" & .Rows(i).Tag & "," & hidProposalID.Text + ")", seConfigBPAMS.Config_Session.ImagePath() & "..\images\icons\Sanction.gif", """_self""")
                        End If
                        ' A challan number that is blank after trimming is shown as "-".
                        .Cells(i, 1).Text = IIf(dsInfo.Tables(0).Rows(i).Item("ChallanNo").trim.length = 0, "-", dsInfo.Tables(0).Rows(i).Item("ChallanNo"))

                        If sChallanStatus = clsEnums.enPaymentStatus.Paid Then
                            .Cells(i, 3).Text = "paid"
                            ' Only paid challans get the receipt link in column 5 and a receipt
                            ' number in column 2. Partly paid and unpaid rows leave both cells
                            ' empty.
                            .Cells(i, 5).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowReceiptDetails(" & .Rows(i).Tag & "," & hidProposalID.Text + ")", seConfigBPAMS.Config_Session.ImagePath() & "..\images\icons\SanctionedDetails.gif", """_self""")

                            Dim objPCR As RALNETEC.BPAMS.B_ProposalChallanReceipt = New RALNETEC.BPAMS.B_ProposalChallanReceipt
                            Dim dsGetReceiptInfo As DataSet = New DataSet
                            ' If several reconciliation rows exist, only the first one's ReceiptNo
                            ' is shown.
                            dsGetReceiptInfo = objPCR.getReconcilationChallanByID(.Rows(i).Tag, -1)
                            If Not objPCR Is Nothing Then
                                If dsGetReceiptInfo.Tables(0).Rows.Count > 0 Then
                                    .Cells(i, 2).Text = dsGetReceiptInfo.Tables(0).Rows(0).Item("ReceiptNo")
                                End If
                            End If

                        ElseIf sChallanStatus = clsEnums.enPaymentStatus.PartiallyPaid Then
                            .Cells(i, 3).Text = "Partially Paid"
                        Else
                            .Cells(i, 3).Text = "Unpaid"
                        End If

                        .Cells(i, 4).Text = dsInfo.Tables(0).Rows(i).Item("TotalAmountByAuthority")
                    Next


                Else
                    ' If dsInfo is Nothing, neither the rows nor the tab are changed.
                    Tab5.Visible = False
                End If
            End If
        End With
        objBPCC = Nothing

    End Sub
#End Region

#Region "save Recieved Document"
    ''' <summary>
    ''' Streams one .DWG attachment of the current message to the browser as a download. hidFileNo
    ''' is read as a row index into the same AttachedOn-ordered .DWG list that fillAttachmentDetails
    ''' shows, so both must keep that order. A file that cannot be found or lies outside the upload
    ''' root sets the error label instead.
    ''' </summary>
    Private Sub DownloadDwgAttach()
        Dim objMsgDocument As CSMsgFLow.VMsgDocument = New CSMsgFLow.VMsgDocument
        Dim dt As DataTable = New DataTable()
        Dim iRow As Integer
        Dim strAttachPath As String
        Dim ProposalFolder As String

        ' ProposalFolder is the proposal's folder relative to the upload root, and every candidate
        ' path below is built from it.
        ProposalFolder = BPAMSCommon.getFilePath(Val(hidProposalID.Text))
        dt = CSMsgFLow.VMsgDocument.GetApprovedDrawing(hidMsgID.Value, -1, 0, "AttachedOn", False, ".DWG").Tables(0)

        If dt.Rows.Count > 0 Then
            iRow = hidFileNo.Text
            With dt
                strAttachPath = .Rows(iRow).Item("Attachment")

            End With
        End If
        Dim StrPhysicalPath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath()
        ' Only a stored Attachment path containing "\Doc\DocDepo\" goes further, and the part
        ' after that marker is taken as the file name. Without the marker the error label is set
        ' and nothing is sent.
        Dim arrFilename() As String = Split(strAttachPath, "\Doc\DocDepo\")
        If arrFilename.Length > 1 Then


            Dim FileName As String = arrFilename(1)
            Dim RelativeFile As String = ProposalFolder & "\" & FileName
            Dim strFilenew2 As String = StrPhysicalPath & ProposalFolder & "\" + "Drawings" + "\" & FileName
            Dim strFilenew1 As String = StrPhysicalPath & RelativeFile
            Dim strFilenew As String = strFilenew1

            ' Candidates are tried in order: AttachedFileName in the proposal folder, then the
            ' depot name in the proposal folder, then in its Drawings subfolder, and last the
            ' stored Attachment under the root, which is not checked here. For example, with root
            ' "D:\Up\", folder "P7", name "plan.dwg" and depot name "a.dwg", the tries are
            ' "D:\Up\P7\plan.dwg", "D:\Up\P7\a.dwg" and "D:\Up\P7\Drawings\a.dwg".
            If File.Exists(StrPhysicalPath & ProposalFolder & "\" & dt.Rows(iRow).Item("AttachedFileName")) Then
                strFilenew = StrPhysicalPath & ProposalFolder & "\" & dt.Rows(iRow).Item("AttachedFileName")
            Else
                If File.Exists(strFilenew1) Then
                    strFilenew = strFilenew1
                ElseIf File.Exists(strFilenew2) Then
                    strFilenew = StrPhysicalPath & ProposalFolder & "\" + "Drawings" + "\" & FileName
                Else
                    strFilenew = StrPhysicalPath & dt.Rows(iRow).Item("Attachment")
                End If


            End If

            Dim FileObj As New FileInfo(strFilenew)
            Dim Filename1 = dt.Rows(iRow).Item("AttachedFileName")
            ' The resolved file is sent only if it exists and its full path lies inside the upload
            ' root, so a stored path that climbs out with ".." is refused.
            If FileObj.Exists AndAlso IsUnderFolder(FileObj.FullName, StrPhysicalPath) Then
                Response.Clear()
                ' The browser is given the stored AttachedFileName as the download name, while
                ' Content-Length comes from the real file on disk.
                Response.AddHeader("Content-Disposition", "attachment; filename=" + Filename1)
                Response.AddHeader("Content-Length", FileObj.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(FileObj.FullName)
                ' Response.End ends the request here, so the lines after it do not run for a
                ' successful download.
                Response.End()
            Else
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If


        objMsgDocument = Nothing
    End Sub

    ''' <summary>
    ''' Both paths are made absolute, and the base gets a trailing separator before the prefix test.
    ''' This stops a base of "C:\Up" from also admitting "C:\Upload\x". Matching ignores case, an
    ''' empty base means the current directory, and any exception from GetFullPath gives False.
    ''' </summary>
    Private Shared Function IsUnderFolder(ByVal sFilePath As String, ByVal sBaseFolder As String) As Boolean
        Try
            Dim sBase As String = Path.GetFullPath(If(String.IsNullOrEmpty(sBaseFolder), ".", sBaseFolder))
            If Not sBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                sBase &= Path.DirectorySeparatorChar
            End If
            Return Path.GetFullPath(sFilePath).StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "Save Uploaded Document"
    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attached.Click
        DownloadDwgAttach()
    End Sub
    ''' <summary>
    ''' Records that the hard copies have been received. It reloads the proposal status, sets
    ''' DocSubStatus to Received with a receive date, writes it, and then switches the page controls
    ''' to their received state. Any exception only puts its message in lblerror.
    ''' </summary>
    Protected Sub btnConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfirm.Click
        Try

            Dim stime As String = Now.ToShortTimeString().ToString()
            Dim objBPS As BP_Proposal_Status = New BP_Proposal_Status()
            With objBPS
                .GetByProcessID(hidProposalID.Text, "TCDataSource")
                .ProposalID = hidProposalID.Text
                .DocSubStatus = BP_Proposal_Status.DocStatus.Received
                ' The converted date from hidDate is joined with the server's current short time,
                ' giving for example the date followed by " 2:35 PM".
                .DocReceiveDate = fnCommon.convertdate(hidDate.Value) + " " + stime
                .DwgSubStatus = objBPS.DwgSubStatus
                .SiteSubStatus = objBPS.SiteSubStatus
                .Update()
                btnConfirm.Visible = False
                txtProposalRecDate.Text = fnCommon.convertdate(.DocReceiveDate)
                hidDate.Value = fnCommon.convertdate(.DocReceiveDate)
                rblFileReceived.Visible = False
                lblDate.Text = fnCommon.convertdate(.DocReceiveDate)
                lblDate.Visible = True
            End With
            lblerror.Text = "Documents Received!"
            ' DocumentDetails gets the object just updated, so it takes its received branch and
            ' hides btnConfirmFile.
            DocumentDetails(objBPS)
            btnSave1.Visible = True
        Catch ex As Exception
            lblerror.Text = ex.Message

        End Try

    End Sub
    ''' <summary>
    ''' Sets hidFileNotReceived to 1 and hides the date label when DocSubStatus is 0 or 4. Any other
    ''' status shows the receive date in the text box, the hidden field and the label, and hides the
    ''' confirm and choice controls.
    ''' </summary>
    Private Sub DocumentDetails(ByVal objBPS As BP_Proposal_Status)

        Dim dDateFileNotRecd As Date = Today.Date
        hidFileNotReceived.Value = 0
        If objBPS.DocSubStatus = 0 Or objBPS.DocSubStatus = 4 Then
            hidFileNotReceived.Value = 1
            lblDate.Visible = False
        Else
            btnConfirmFile.Visible = False

            txtProposalRecDate.Text = fnCommon.convertdate(objBPS.DocReceiveDate)
            hidDate.Value = fnCommon.convertdate(objBPS.DocReceiveDate)

            rblFileReceived.Visible = False

            lblDate.Text = fnCommon.convertdate(objBPS.DocReceiveDate)
            lblDate.Visible = True
        End If

        ' This runs last and so overrides both branches above: a designation listed in
        ' DocumentAttachDesignationId always ends with 0.
        If isIdinString(hidDesignationID.Value, "DocumentAttachDesignationId") Then
            hidFileNotReceived.Value = 0
        End If
    End Sub
    ''' <summary>
    ''' When hidDocumentState is "3" the lists are saved without any check. Any other state needs a
    ''' DocSubStatus other than 0, which btnConfirm_Click sets, before saving. Otherwise the user is
    ''' asked to receive the hard copies first.
    ''' </summary>
    Private Sub Save_Click1(sender As Object, e As System.EventArgs) Handles Save.Click
        Try
            Dim objBPStatus As BP_Proposal_Status = New BP_Proposal_Status()
            objBPStatus.GetByProcessID(hidProposalID.Text, "TCDataSource")

            If hidDocumentState.Value <> "3" Then
                If objBPStatus.DocSubStatus = 0 Then
                    lblerror.Text = "Please Receive Hard copies."
                Else

                    savedocumentlist(hidCaseType.Value, hidProposalID.Text)
                    lblerror.Text = "Documents Updated!"
                End If

            Else
                savedocumentlist(hidCaseType.Value, hidProposalID.Text)
                lblerror.Text = "Documents Saved!"
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' iCaseType comes in as Long and is narrowed to Integer. When LoadDocumentsFor is
    ''' "PlotDetails" and a plot record with a LocationType above 0 exists, the case type becomes
    ''' SubUrban or Urban by that location. In every other case the passed value is kept.
    ''' </summary>
    Private Sub savedocumentlist(iCaseType As Long, PropId As Integer)

        Dim iCaseType1 As Integer = iCaseType
        If Not seConfigBPAMS.Config_Session.GetConfigValue("LoadDocumentsFor") = String.Empty Then
            Dim sMode As String = seConfigBPAMS.Config_Session.GetConfigValue("LoadDocumentsFor")
            Select Case sMode
                Case "PlotDetails"
                    Dim objColonyPlots As RALNETEC.BPAMS.B_Colony_Plots = New RALNETEC.BPAMS.B_Colony_Plots()

                    objColonyPlots.GetPlotDetails(0, PropId, "TCDataSource")
                    If objColonyPlots.ProposalId > 0 Then
                        If objColonyPlots.LocationType > 0 Then
                            If objColonyPlots.LocationType = enLocationType.SubUrban Then
                                iCaseType1 = enCaseType.SubUrban
                            Else
                                iCaseType1 = enCaseType.Urban
                            End If
                        End If

                    End If

            End Select
        End If

        ' The mandatory checklist gets the case type before the DefaultDocProcessId substitution
        ' below. Only the optional, NOC and Affi checklists see the possible change to 1.
        DocumentChecklistMandatory.Casetype = iCaseType1
        DocumentChecklistMandatory.PassAllparameter = True
        If iCaseType1 = enCaseType.SubUrban Then
            If Val(seConfigBPAMS.Config_Session.GetConfigValue("DefaultDocProcessId")) = enProcessKey.SubUrban Then
                iCaseType1 = 1
            End If
        End If
        DocumentChecklistOptional.Casetype = iCaseType1
        DocumentChecklistOptional.PassAllparameter = True
        ' The mandatory list is saved before the optional one, and both are always saved.
        DocumentChecklistMandatory.saveDocumentList()
        DocumentChecklistOptional.saveDocumentList()
        ' The NOC and Affi checklists are both saved only when IsNOCDocRequired is 1.
        If Val(seConfigBPAMS.Config_Session.GetConfigValue("IsNOCDocRequired")) = 1 Then
            DocumentChecklistNOC.Casetype = iCaseType1
            DocumentChecklistNOC.PassAllparameter = True
            DocumentChecklistNOC.saveDocumentList()
        End If
        If Val(seConfigBPAMS.Config_Session.GetConfigValue("IsNOCDocRequired")) = 1 Then
            DocumentChecklistAffi.Casetype = iCaseType1
            DocumentChecklistAffi.PassAllparameter = True
            DocumentChecklistAffi.saveDocumentList()
        End If
    End Sub

    ''' <summary>
    ''' Finds the proposal's document through its project details and marks it as coming from the
    ''' applicant, then updates it. Next it sets the message's current designation, appends any new
    ''' attachments, and creates the document's folder. The document update comes first because
    ''' SaveAttachment reads its LastAttachOrder and updates it again.
    ''' </summary>
    Protected Sub btnSaveDwg_Click(sender As Object, e As System.EventArgs) Handles btnSaveDwg.Click
        Try
            Dim objBProject As RALNETEC.BPAMS.B_ProjectDetails = New RALNETEC.BPAMS.B_ProjectDetails
            Dim objMsgDocument As CSMsgFLow.VMsgDocument = New CSMsgFLow.VMsgDocument
            Dim ArrMsgAttachList As ArrayList = New ArrayList
            Dim objAttachment As CSMsgFLow.Attachment = New CSMsgFLow.Attachment


            objBProject.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProposalID, hidProposalID.Text, "TCDataSource")
            objMsgDocument = objMsgDocument.GetDocumentById(objBProject.DocId, 0)
            objMsgDocument.MsgSrcClsId = clsEnums.enExternalID.Applicant
            objMsgDocument.MsgSrcId = objBProject.ApplicantId
            objMsgDocument.MessageManagementChanged = True
            objMsgDocument.Update()

            Dim objMsg As New CSMsgFLow.Message
            objMsg.CurrentDesignationID = hidDesignationID.Value
            objMsg.UpdateCurrentDesignationID(objBProject.DocId)
            objMsg = Nothing

            objMsgDocument.MsgSrcClsId = clsEnums.enExternalID.Applicant
            SaveAttachment(objAttachment, objMsgDocument, ArrMsgAttachList)
            '-------- create A folder for UploadAttachment
            BPAMSCommon.CreateFolderPath(objBProject.DocId, objBProject.FolderPath)
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' hidAllName, hidAllPath and hidAttachId are parallel "$$$"-separated lists. Each new
    ''' attachment gets the next AttachOrder after the starting value, which is the document's
    ''' LastAttachOrder, or 0 when ival is 1. For example, a LastAttachOrder of 4 and two new
    ''' entries give orders 5 and 6, and LastAttachOrder becomes 6.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As CSMsgFLow.Attachment, ByVal objMsgDocument As CSMsgFLow.VMsgDocument, ByVal ArrMsgAttachList As ArrayList)
        Dim intAttachOrder As Integer
        If ival = 1 Then
            intAttachOrder = 0
        Else
            intAttachOrder = objMsgDocument.LastAttachOrder
        End If


        Dim ArrAttachName() As String = Split(hidAllName.Text, "$$$")
        Dim ArrAttachPath() As String = Split(hidAllPath.Text, "$$$")
        Dim arAttachId() As String = Split(hidAttachId.Value, "$$$")

        If ArrAttachName.Length > 0 And ArrAttachPath.Length > 0 Then
            ' If the name and path counts differ, nothing is saved and no message is shown.
            ' arAttachId is read with the same index, so it needs at least as many entries as the
            ' names.
            If ArrAttachName.Length = ArrAttachPath.Length Then
                For i = 0 To ArrAttachName.Length - 1
                    If ArrAttachName(i).ToString().Length > 2 And ArrAttachPath(i).ToString().Length > 2 Then
                        ' An entry counts as new only when its ID is "0" and its name and path are
                        ' each longer than two characters. Entries with other IDs are skipped.
                        If arAttachId(i).ToString().Trim() = "0" Then
                            objAttachment = New CSMsgFLow.Attachment
                            objAttachment.AttachedFileName = ArrAttachName(i)
                            objAttachment.Attachment = ArrAttachPath(i)
                            objAttachment.AttachedBy = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserID)
                            objAttachment.AttachedOn = Now
                            Dim FileInfo1 As FileInfo = New FileInfo(ArrAttachName(i))
                            objAttachment.Extension = FileInfo1.Extension
                            objAttachment.AttachOrder = intAttachOrder + 1
                            intAttachOrder = intAttachOrder + 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next
                ' Update runs even when no entry was new, and LastAttachOrder is then written
                ' unchanged.
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = intAttachOrder
                objMsgDocument.Update()
            End If
        End If
    End Sub


#Region "Zone Method"
    ''' <summary>
    ''' This Method Is used to Fill Usage 
    ''' </summary>
    <System.Web.Script.Services.ScriptMethod(UseHttpGet:=True), WebMethod()> _
    Public Shared Function fillSubUse(ByVal parentId As Integer, ByVal isOne As Boolean) As String
        ' A page method that can be called with HTTP GET; isOne forces parent 1. It returns a text
        ' list and a value list, each joined with "|" and starting with a Select/0 entry, with
        ' "^@^" between the two lists. For example, rows (5, "Shop") and (6, "Office") give
        ' "|Select|Shop|Office^@^|0|5|6".
        If isOne Then
            parentId = 1
        End If
        Dim objMisc As New RALNETEC.BPAMS.BP_Misc
        Dim ds As DataSet = objMisc.GetMyDetailByParentId(parentId, "TCDataSource", -1)
        Dim _strOptionsText As String = "|Select"
        Dim _strOptionsValue As String = "|0"
        For j As Integer = 0 To ds.Tables(0).Rows.Count - 1
            _strOptionsText += "|" + ds.Tables(0).Rows(j).Item("Description")
            _strOptionsValue = _strOptionsValue & "|" & ds.Tables(0).Rows(j).Item("ID").ToString
        Next
        Return _strOptionsText & "^@^" & _strOptionsValue

    End Function
#End Region



    ''' <summary>
    ''' The pending-documents list is queried for this proposal only when the session designation
    ''' equals the ArchitectID setting. If that query returns rows, the first row's FlowID is
    ''' returned and its Docid is written to hidMsgID as a side effect.
    ''' </summary>
    Private Function getFlowID() As Integer
        Dim objBProject As RALNETEC.BPAMS.B_ProjectDetails = New RALNETEC.BPAMS.B_ProjectDetails
        Dim dtProp As DataTable = New DataTable()
        Dim dtProposal As DataTable = New DataTable()
        Dim iflowId As Integer
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesignationId) = ServiceCommonFunctions.GetConfigValue("ArchitectID") Then
            dtProposal = objBProject.GetProposalList(BP_Proposal_Status.DashboardListType.PendingDocuments, 0, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserID), -1, "", "6", clsEnums.enProposalScrutiny.All, "", "1,2", "ProposalId", False, #1/1/1900#, #1/1/1900#, "", "", -1, #1/1/1900#, #1/1/1900#, "", "", -1, "RT", Me.iProposalID, -1, "", "", "", RALNETEC.BPAMS.B_ProjectDetails.enFilterType.Equal, -1, RALNETEC.BPAMS.B_ProjectDetails.enFilterType.Equal, -1, -1, "", "", "", "", False, False, -1, "", "")
        End If
        If dtProposal.Rows.Count > 0 Then
            iflowId = dtProposal.Rows(0).Item("FlowID")
            hidMsgID.Value = dtProposal.Rows(0).Item("Docid")
            Return iflowId

        Else


        End If
    End Function

#End Region
#Region "Raise Ajax Request"
    ''' <summary>
    ''' Only the argument "PlotDetailsRefesh", spelled exactly so, is handled. It reloads the plot
    ''' frame with parent proposal ID 0, and any other argument is ignored.
    ''' </summary>
    Protected Sub RadAjaxManager1_AjaxRequest(sender As Object, e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest

        Dim args As String = e.Argument
        Select Case args
            Case "PlotDetailsRefesh"
                Call ShowPlotDetails(0)


        End Select

    End Sub
#End Region

#Region "DCR Remarks"
    ''' <summary>
    ''' Remarks are separated by "&lt;br&gt;", and each has the form
    ''' "entity$#$remark$:$value$($status$)$". The loop stops at Length - 2 because the text is
    ''' expected to end with "&lt;br&gt;", which leaves an empty last piece. For example,
    ''' "Wall$#$Height$:$3.5$($SD$)$&lt;br&gt;" gives one row: Wall -&gt; Height : 3.5 SD. A piece
    ''' missing any marker throws, and nothing here catches it.
    ''' </summary>
    Private Sub fillDCRRemarks(ByVal sDCRCellRemark As String)
        lblDRemarks.Text = "Legends: CP:Conversion Pending, SP:Scrutiny Pending, SD:Scrutiny Done, SCD:Scrutiny Can't Done, DPR:Drawing Pass in Rules, VBO:Verified By Officer, FIR:Failed In Rules, PP:Printing Pending, PD:Printing Done"
        Dim arrList As ArrayList
        Dim arrRemarks() As String
        Dim i, iRow As Integer
        Dim common As fnCommon = New fnCommon
        arrList = New ArrayList
        Dim arrParts() As String
        Dim sStatus, sEntity, sRemark, sValue As String

        If Not Trim(sDCRCellRemark) = "" Then
            arrRemarks = Split(sDCRCellRemark, "<br>")
            If arrRemarks.Length > 0 Then
                For i = 0 To arrRemarks.Length - 2
                    With fpDCRRemark
                        ' One row is appended at the end, and iRow is that new row's index.
                        .Rows.Add(fpDCRRemark.Rows.Count, 1)
                        iRow = fpDCRRemark.Rows.Count - 1
                        arrParts = Split(arrRemarks(i).ToString(), "$#$")
                        sEntity = arrParts(0).ToString()
                        arrParts = Split(arrParts(1).ToString(), "$:$")
                        sRemark = arrParts(0).ToString()
                        arrParts = Split(arrParts(1).ToString(), "$($")
                        sValue = arrParts(0).ToString()
                        arrParts = Split(arrParts(1).ToString(), "$)$")
                        sStatus = arrParts(0).ToString()
                        .Cells(iRow, 0).Value = sEntity
                        .Cells(iRow, 1).Value = "->"
                        .Cells(iRow, 2).Value = sRemark
                        .Cells(iRow, 3).Value = ":"
                        .Cells(iRow, 4).Value = sValue
                        .Cells(iRow, 5).Value = " "
                        .Cells(iRow, 6).Value = sStatus
                    End With
                Next
            End If
        End If
    End Sub
#End Region

End Class
