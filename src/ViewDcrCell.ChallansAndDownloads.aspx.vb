Imports System
Imports System.Data
Imports System.IO
Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Mail
Imports FarPoint.Web.Spread
Imports System.Data.SqlClient
Imports Telerik.WebControls
Imports Microsoft.VisualBasic

Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports CSWorkFlow
Imports CSMsgFLow

Partial Public Class ViewDcrCell
    Inherits System.Web.UI.Page

#Region "DOC"

    ''' <summary>
    ''' Fills the challan spread for the proposal in hidProposalID, one row per challan. Its columns
    ''' are: 0 a print link calling ShowDetails(challanId, proposalId), 1 the challan number or "-"
    ''' when blank, 2 receipt numbers, 3 payment state, 4 amount, 5 a receipt print link set only
    ''' for paid rows, and 6 an edit link calling ShowLogic(challanId). Every row overwrites
    ''' hidPaymentStatus, so it ends up holding the last row's result. Any exception stops filling
    ''' and shows its message in lblerror.
    ''' </summary>
    Private Sub fillChallanDetails()
        Dim ChallanType As String
        Dim TotalAmount, ChallanAmount, i As Double
        Dim IsDbNew As Boolean
        ' A non-blank DataBaseUsed property wins over the "DataBaseUsed" config value. Either one
        ' is compared with "NEW" without regard to case. Anything else, including a blank config
        ' value, selects the older challan tables.
        If Trim(Me.DataBaseUsed) = "" Then
            If seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed") <> "" Then
                If (UCase(seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed")) = "NEW") Then
                    IsDbNew = True
                Else
                    IsDbNew = False
                End If
            Else
                IsDbNew = False
            End If
        Else
            If (Trim(UCase(Me.DataBaseUsed)) = "NEW") Then
                IsDbNew = True
            Else
                IsDbNew = False
            End If
        End If

        Dim objfn As fnCommon = New fnCommon()
        Dim dsChallanInfo As New DataSet, dsReconcilInfo As DataSet

        Try
            If Not IsDbNew Then
                Dim objchallan As New RALNETEC.BPAMS.CALRERABudgetChallanDetails
                Dim objTMCcallan As New RALNETEC.BPAMS.CALRERAChallan
                Dim objTMCreconcilChallan As New RALNETEC.BPAMS.CALRERAReconcilChallan
                Dim strstatus As String
                fnCommon.SetSpreadHeaders(Me.fpChallanInformation.ActiveSheetView)
                ' In the older schema, the proposal's challans are loaded first, and then each
                ' challan's reconciled receipts are summed to decide its payment state.
                dsChallanInfo = objTMCcallan.GetChallanRecord(Me.hidProposalID.Value, -1, "ALL", "ALL", #1/1/1900#, #1/1/1900#, CALRERAChallan.ChallanStatusEnum.All, "", System.Windows.Forms.SortOrder.Ascending, -1, "")

                With Me.fpChallanInformation
                    If Not dsChallanInfo Is Nothing Then
                        ' The row count is set before the empty check, so a result with no rows
                        ' clears the grid.
                        .Rows.Count = dsChallanInfo.Tables(0).Rows.Count
                        If dsChallanInfo.Tables(0).Rows.Count > 0 Then
                            For j As Integer = 0 To dsChallanInfo.Tables(0).Rows.Count - 1
                                ' The row Tag keeps the ChallanID, which the client links in
                                ' columns 0, 5 and 6 embed.
                                .Rows(j).Tag = dsChallanInfo.Tables(0).Rows(j).Item("ChallanID")
                                ChallanType = dsChallanInfo.Tables(0).Rows(j).Item("ChallanType")
                                strstatus = Trim(dsChallanInfo.Tables(0).Rows(j).Item("ChallanStatus"))

                                .Cells(j, 0).CellType = New HyperLinkCellType("javascript:ShowDetails(" & .Rows(j).Tag & "," & Me.hidProposalID.Value & ")", seConfigBPAMS.Config_Session.ImagePath & "..\images\icons\print.gif", """_self""")
                                .Cells(j, 1).Text = IIf(dsChallanInfo.Tables(0).Rows(j).Item("ChallanNo").trim.length = 0, "-", dsChallanInfo.Tables(0).Rows(j).Item("ChallanNo"))

                                dsReconcilInfo = objTMCreconcilChallan.getReconcilationChallanByID(dsChallanInfo.Tables(0).Rows(j).Item("ChallanID"), -1)

                                ' i accumulates every reconciled receipt amount of this challan.
                                ' It is reset to 0 at the end of each row, so amounts never carry
                                ' over into the next challan.
                                For i1 As Integer = 0 To dsReconcilInfo.Tables(0).Rows.Count - 1
                                    ChallanAmount = dsReconcilInfo.Tables(0).Rows(i1).Item("ChallanAmount")
                                    i = i + ChallanAmount
                                    If Trim(.Cells(j, 2).Value) <> "" Then
                                        ' Only the part of ReceiptNo before the first "/" is
                                        ' shown, joined to earlier receipts with " , ". For
                                        ' example, receipts "R12/A" and "R15/B" give "R12 , R15".
                                        ' When that first part is empty, as for "/55", VB treats
                                        ' it as equal to Nothing, and the whole "/55" is used
                                        ' instead.
                                        If Split(dsReconcilInfo.Tables(0).Rows(i1).Item("ReceiptNo"), "/")(0) <> Nothing Then
                                            .Cells(j, 2).Value = .Cells(j, 2).Value & " , " & Split(dsReconcilInfo.Tables(0).Rows(i1).Item("ReceiptNo"), "/")(0)
                                        Else
                                            .Cells(j, 2).Value = .Cells(j, 2).Value & " , " & dsReconcilInfo.Tables(0).Rows(i1).Item("ReceiptNo")
                                        End If
                                    Else
                                        If Split(dsReconcilInfo.Tables(0).Rows(i1).Item("ReceiptNo"), "/")(0) <> Nothing Then
                                            .Cells(j, 2).Value = Split(dsReconcilInfo.Tables(0).Rows(i1).Item("ReceiptNo"), "/")(0)
                                        Else
                                            .Cells(j, 2).Value = dsReconcilInfo.Tables(0).Rows(i1).Item("ReceiptNo")
                                        End If
                                    End If
                                Next
                                TotalAmount = dsChallanInfo.Tables(0).Rows(j).Item("TotalChallanAmount")

                                ' Example with TotalChallanAmount 1000: receipts of 400 and 600
                                ' give i = 1000, so the row shows "Yes", hidPaymentStatus becomes
                                ' "paid" and the receipt link appears. A single receipt of 400
                                ' gives 1000 > 400, so the row shows "Partially Paid". No receipts
                                ' leave i = 0, so the row shows "No".
                                If (CDec(TotalAmount) = CDec(i)) Then
                                    .Cells(j, 3).Text = "Yes"
                                    Me.hidPaymentStatus.Value = "paid"
                                    .Cells(j, 5).CellType = New HyperLinkCellType("javascript:ShowReceiptDetails(" & .Rows(j).Tag & "," & Me.hidProposalID.Value & ")", seConfigBPAMS.Config_Session.ImagePath & "..\images\icons\print.gif", """_self""")
                                Else
                                    If (i > 0) And (TotalAmount > i) Then
                                        .Cells(j, 3).Text = "Partially Paid"
                                        Me.hidPaymentStatus.Value = "Unpaid"
                                    Else
                                        .Cells(j, 3).Text = "No"
                                        Me.hidPaymentStatus.Value = "Unpaid"
                                    End If
                                End If

                                ' The amount column shows TotalChallanAmount as stored, not the
                                ' reconciled sum.
                                .Cells(j, 4).Text = dsChallanInfo.Tables(0).Rows(j).Item("TotalChallanAmount")
                                .Cells(j, 6).CellType = New HyperLinkCellType("javascript:ShowLogic(" & .Rows(j).Tag & ")", seConfigBPAMS.Config_Session.ImagePath & "..\images\icons\edit.gif", """_self""")

                                ' These values are cleared so the next challan starts its sum from
                                ' zero.
                                ChallanAmount = 0
                                TotalAmount = 0
                                i = 0

                            Next
                        End If
                    End If
                End With
                objTMCcallan = Nothing

            Else

                Dim objchallan As New RALNETEC.BPAMS.B_ProposalChallans
                Dim objchallanheads As New RALNETEC.BPAMS.B_ProposalChallanHeads

                ' In the newer schema, the payment state comes from the challan's PaymentStatus
                ' field instead of from summing receipts.
                dsChallanInfo = objchallan.GetChallanRecordByProposalId(Me.hidProposalID.Value, -1, clsEnums.enChallanType.All, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.All, "", System.Windows.Forms.SortOrder.Ascending, clsEnums.enPaymentStatus.All, "-1", "", "-1", "-1")

                With Me.fpChallanInformation
                    If Not dsChallanInfo Is Nothing Then
                        ' Unlike the older branch, an empty or Nothing result sets
                        ' hidPaymentStatus to "No" and leaves the grid's row count untouched.
                        If dsChallanInfo.Tables(0).Rows.Count > 0 Then
                            .Rows.Count = dsChallanInfo.Tables(0).Rows.Count
                            For j As Integer = 0 To dsChallanInfo.Tables(0).Rows.Count - 1
                                .Rows(j).Tag = dsChallanInfo.Tables(0).Rows(j).Item("ChallanID")
                                ChallanType = dsChallanInfo.Tables(0).Rows(j).Item("ChallanType")
                                Dim strstatus As String = Trim(dsChallanInfo.Tables(0).Rows(j).Item("PaymentStatus"))

                                .Cells(j, 0).CellType = New HyperLinkCellType("javascript:ShowDetails(" & .Rows(j).Tag & "," & Me.hidProposalID.Value & ")", seConfigBPAMS.Config_Session.ImagePath & "..\images\icons\print.gif", """_self""")
                                .Cells(j, 1).Text = IIf(dsChallanInfo.Tables(0).Rows(j).Item("ChallanNo").trim.length = 0, "-", dsChallanInfo.Tables(0).Rows(j).Item("ChallanNo"))
                                ' strstatus is a string compared with the number 0, so VB compares
                                ' it numerically: "0" means unpaid and any other number means
                                ' paid.
                                If (strstatus <> 0) Then
                                    Me.hidPaymentStatus.Value = "paid"
                                    .Cells(j, 3).Text = "paid"
                                    .Cells(j, 5).CellType = New HyperLinkCellType("javascript:ShowReceiptDetails(" & .Rows(j).Tag & "," & Me.hidProposalID.Value & ")", seConfigBPAMS.Config_Session.ImagePath & "..\images\icons\print.gif", """_self""")
                                    Dim objProposalchallanReceipt As New RALNETEC.BPAMS.B_ProposalChallanReceipt
                                    Dim dsReceiptRcd As New DataSet
                                    ' Only the first receipt row's ReceiptNo is shown, and it is
                                    ' shown whole, without the "/" trimming done in the older
                                    ' branch.
                                    dsReceiptRcd = objProposalchallanReceipt.getReconcilationChallanByID(.Rows(j).Tag, -1)
                                    If Not dsReceiptRcd Is Nothing AndAlso dsReceiptRcd.Tables(0).Rows.Count > 0 Then
                                        .Cells(j, 2).Text = dsReceiptRcd.Tables(0).Rows(0).Item("ReceiptNo")
                                    End If
                                Else
                                    Me.hidPaymentStatus.Value = "Unpaid"
                                    .Cells(j, 3).Text = "Unpaid"
                                End If

                                ' Here the amount column comes from TotalAmountByAuthority rather
                                ' than TotalChallanAmount.
                                .Cells(j, 4).Text = dsChallanInfo.Tables(0).Rows(j).Item("TotalAmountByAuthority")
                                .Cells(j, 6).CellType = New HyperLinkCellType("javascript:ShowLogic(" & .Rows(j).Tag & ")", seConfigBPAMS.Config_Session.ImagePath & "..\images\icons\edit.gif", """_self""")

                            Next
                        Else
                            Me.hidPaymentStatus.Value = "No"

                        End If
                    Else
                        Me.hidPaymentStatus.Value = "No"
                    End If
                End With

                objchallan = Nothing
            End If

        Catch ex As Exception
            Me.lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Asks the browser, through an Ajax response script, to download the proposal's Data.xml. The
    ''' URL is built from the request's server name and port, plus /UploadedFiles/, plus the
    ''' proposal folder with "\" turned into "/". The disk check uses UploadedFilePhysicalPath with
    ''' the same folder. If the file is absent, clkDownload gets 0 and the blank placeholder page
    ''' instead of 2 and the file URL.
    ''' </summary>
    Private Sub DownloadXML()
        Try
            Dim strFolderName As String = BPAMSCommon.getFilePath(Me.hidProposalID.Value) & "\"
            Dim strServerPath As String = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")
            Dim FileName As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & strFolderName & "Data.xml"
            If (File.Exists(FileName)) Then
                Dim strPath As String = strServerPath & Replace(strFolderName, "\", "/") & "Data.xml"
                Me.RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(2,'" + strPath + "');")
            Else
                Me.RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(0,'" & strServerPath & "Proposal/blank.htm');")
            End If
        Catch ex As Exception
            Me.lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Finds the proposal's PDF and hands it to ValidateFilPath for download. The file number and
    ''' temporary number come either from the older appendix record or from the newer project
    ''' details, both looked up by MessageId. The choice depends on the "DataBaseUsed" config value
    ''' alone, with the DataBaseUsed property not consulted, and the result is stored in the IsDbNew
    ''' field. Errors are swallowed without any message.
    ''' </summary>
    Private Sub DownloadPDF()
        Dim sPath As String
        Dim sFilePath As String
        Try
            Dim sFileNo As String = Replace(Me.hidTempno.Value, "/", "_")
            Dim sProjectFilePath As String = BPAMSCommon.getFilePath(Me.hidProposalID.Value) & "\"
            Dim FileNo, strTmpNo, vpNo As String
            If (Trim(UCase(seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW") Then
                Me.IsDbNew = True
            Else
                Me.IsDbNew = False
            End If

            If Not IsDbNew Then
                Dim objClosure As New RALNETEC.BPAMS.ProposalAppendixA
                objClosure.getCALRERAProposalAppendixA(2, Me.MessageId)
                vpNo = objClosure.VPNo
                strTmpNo = objClosure.TempNo
            Else
                Dim objProjectDtls As New RALNETEC.BPAMS.B_ProjectDetails
                objProjectDtls.GetDetailById(B_ProjectDetails.enGetByID.MessageID, Me.MessageId, "TCDataSource")
                vpNo = objProjectDtls.FileNo
                strTmpNo = objProjectDtls.TempNo
            End If


            ' The search order is: the file number in the project folder, then in its Certificates
            ' subfolder, then the temporary number in the same two places. The first hit stops the
            ' search. Slashes become underscores, so "VP/12/3" is looked for as "VP_12_3.PDF". A
            ' blank file number skips straight to the temporary number.
            Dim SFound As Boolean = False
            Dim sDesPath As String = sProjectFilePath
            If vpNo.Trim <> "" Then
                sFileNo = vpNo
                sFileNo = Replace(sFileNo, "/", "_")
                sPath = sDesPath + "\" + sFileNo + ".PDF"
                SFound = CheckFilPath(sPath)
                If Not SFound Then
                    sPath = sDesPath + "\Certificates\\" + sFileNo + ".PDF"
                    SFound = CheckFilPath(sPath)
                End If
            End If

            If Not SFound Then
                sFileNo = strTmpNo
                sFileNo = Replace(sFileNo, "/", "_")
                sPath = sDesPath + "\" + sFileNo + ".PDF"
                SFound = CheckFilPath(sPath)
                If Not SFound Then
                    sPath = sDesPath + "\Certificates\\" + sFileNo + ".PDF"
                    SFound = CheckFilPath(sPath)
                End If
            End If

            ' This runs with the last path tried even when nothing was found. The client therefore
            ' always gets a clkDownload script, which is the blank page in that case, and lblerror
            ' also reports the missing file.
            ValidateFilPath(sPath)

            If Not SFound Then
                lblerror.Text = "File does not Exists!"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Paths passed here are relative to UploadedFilePhysicalPath, which this prefixes before
    ''' checking the disk.
    ''' </summary>
    Public Function CheckFilPath(ByVal sPath As String) As Boolean
        Dim FileName = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & sPath
        If (File.Exists(FileName)) Then
            CheckFilPath = True
        Else
            CheckFilPath = False
        End If
    End Function

    ''' <summary>
    ''' Prepares the working folder Proposal\&lt;hidFolder&gt; under the upload root and stamps its
    ''' Data.XML with an INVOKEID node. The folder and its Images and Report subfolders are created
    ''' when missing. Data.XML is copied from the Proposal template only if absent, and the
    ''' project's logo is copied as logo_MH_AMT.jpg only when the Report folder is newly created.
    ''' Failures in these steps are ignored, but the final SaveXML is outside any Try, so its errors
    ''' reach the caller.
    ''' </summary>
    Private Sub PrintDrawing()
        Dim strDataXML As String
        Dim objxmlreader As RALNETEC.BPAMS.clsXML
        Dim result As Object
        Dim InvokingNodeIdPath As String
        Dim bMHAMT As Boolean
        Dim bMHHUT As Boolean
        ' Create the dynamic folder structure used by the auto DCR
        Dim Strproposal As String = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Project)
        Dim StrDynamicPath As String = "Proposal\" & Me.hidFolder.Value
        Dim StrDynamicXMLPath As String
        Dim strBasePath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath
        ' Stops before touching the disk when hidFolder resolves outside the Proposal folder, for
        ' example a value containing ".." segments.
        If Not IsInsideFolder(strBasePath & "Proposal", strBasePath & StrDynamicPath) Then
            Exit Sub
        End If
        Try
            StrDynamicXMLPath = strBasePath & StrDynamicPath
            If Not (Directory.Exists(StrDynamicXMLPath)) Then
                Directory.CreateDirectory(StrDynamicXMLPath)
            End If
            If Not (File.Exists(StrDynamicXMLPath + "\Data.XML")) Then
                File.Copy(strBasePath & "Proposal\Data.XML", StrDynamicXMLPath & "\Data.XML")
            End If
        Catch ex As Exception
        End Try
        Dim StrDynamicImagePath As String = StrDynamicPath & "\Images"

        Try
            StrDynamicImagePath = strBasePath & StrDynamicImagePath
            If Not (Directory.Exists(StrDynamicImagePath)) Then
                Directory.CreateDirectory(StrDynamicImagePath)
            End If
        Catch ex As Exception
        End Try
        Dim StrDynamicReportPath As String = StrDynamicPath & "\Report"
        Try
            StrDynamicReportPath = strBasePath & StrDynamicReportPath
            If Not (Directory.Exists(StrDynamicReportPath)) Then
                Directory.CreateDirectory(StrDynamicReportPath)
                File.Copy(strBasePath & "Proposal\" & "logo_" & Strproposal & ".jpg", StrDynamicReportPath & "\logo_MH_AMT.jpg")
            End If
        Catch ex As Exception
        End Try
        result = New Object
        InvokingNodeIdPath = StrDynamicXMLPath & "\Data.xml"

        result = CreateObject("Microsoft.XMLDOM")

        result.load(InvokingNodeIdPath)

        objxmlreader = New clsXML()
        objxmlreader.XMLFilePath = InvokingNodeIdPath
        objxmlreader.LoadXML()

        ' A DataXML config value of "new" (trimmed, any case) selects AUTODCR_CHECKS for INVOKEID.
        ' Anything else, including a missing value, selects PROPOSAL_DETAILS.
        strDataXML = seConfigBPAMS.Config_Session.GetConfigValue("DataXML")
        bMHHUT = False
        bMHAMT = False
        If Not strDataXML Is Nothing Then
            If Trim(strDataXML).ToLower = "new" Then
                bMHAMT = True
            End If
        End If
        If bMHAMT Then
            Try
                If Not (objxmlreader Is Nothing) And File.Exists(InvokingNodeIdPath) Then
                    ' Whether or not INVOKEID already exists, the node is added with the same
                    ' arguments; an existing one is removed first.
                    If objxmlreader.chkNodeExists("INVOKEID") Then
                        objxmlreader.RemoveNode("INVOKEID")
                        objxmlreader.addNode("INVOKEID", "1", "AUTODCR_CHECKS", "NA", False, "NA", "NA", "Name")
                    Else
                        objxmlreader.addNode("INVOKEID", "1", "AUTODCR_CHECKS", "NA", False, "NA", "NA", "Name")
                    End If
                End If
            Catch ex As Exception
            End Try
        Else
            Try
                If Not (objxmlreader Is Nothing) And File.Exists(InvokingNodeIdPath) Then
                    If objxmlreader.chkNodeExists("INVOKEID") Then
                        objxmlreader.RemoveNode("INVOKEID")
                        objxmlreader.addNode("INVOKEID", "1", "PROPOSAL_DETAILS", "NA", False, "NA", "NA", "Name")
                    Else
                        objxmlreader.addNode("INVOKEID", "1", "PROPOSAL_DETAILS", "NA", False, "NA", "NA", "Name")
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        objxmlreader.SaveXML()
    End Sub

    ''' <summary>
    ''' Returns True only when strPath, after full resolution, is strFolder itself or lies beneath
    ''' it, compared without case. Trailing separators are trimmed from both, and one is then added
    ''' back to the folder for the prefix test. With the folder C:\Files\Proposal, the path
    ''' C:\Files\Proposal\P1 passes, while C:\Files\ProposalX and C:\Files\Proposal\..\Other fail.
    ''' Any resolution error counts as outside.
    ''' </summary>
    Private Function IsInsideFolder(ByVal strFolder As String, ByVal strPath As String) As Boolean
        Try
            Dim strFullFolder As String = Path.GetFullPath(strFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
            Dim strFullPath As String = Path.GetFullPath(strPath).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
            Return strFullPath.Equals(strFullFolder, StringComparison.OrdinalIgnoreCase) OrElse strFullPath.StartsWith(strFullFolder & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works like DownloadXML but for any path relative to the upload root. It sends clkDownload
    ''' with 1 and the file URL when the file exists, or 0 and the blank page otherwise.
    ''' </summary>
    Private Sub ValidateFilPath(ByVal sPath As String)
        Dim i As Integer
        Dim strobj As Object

        Dim strPath As String = Replace(sPath, "\", "/")
        Dim strServerPath As String = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")

        Dim FileName = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & sPath
        If (File.Exists(FileName)) Then
            Dim fileName1 As String = strServerPath & Replace(sPath, "\", "/")
            Me.RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(1,'" + fileName1 + "');")
        Else
            Me.RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(0,'" & strServerPath & "Proposal/blank.htm');")
        End If
    End Sub

    ''' <summary>
    ''' Streams one approved .DWG attachment of the message as a file download named by its
    ''' AttachedFileName. The attachment is chosen by the row index held in hidFileNo.
    ''' </summary>
    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attached.Click
        Dim objMsgDocument As New CSMsgFLow.VMsgDocument
        Dim strRds As String
        Dim dtTable As New DataTable
        Dim FileIndex As Int32

        Dim sFilePath As String = BPAMSCommon.getFilePath(Me.hidProposalID.Value)

        dtTable = CSMsgFLow.VMsgDocument.GetApprovedDrawing(Me.MessageId, -1, FilterMsgAttachmentTypeEnum.All, "AttachedOn", False, ".DWG").Tables(0)
        If dtTable.Rows.Count > 0 Then
            FileIndex = CInt(Me.hidFileNo.Value)
            strRds = CStr(dtTable.Rows(FileIndex)("Attachment"))
        End If
        Dim uploadfilepath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath

        ' The stored Attachment path must contain "\Doc\DocDepo\", and the part after it is the
        ' file's relative name. For example, "X\Doc\DocDepo\P1\a.dwg" gives "P1\a.dwg".
        Dim StrSplitResult() As String = Split(strRds, "\Doc\DocDepo\")

        If StrSplitResult.Length > 1 Then
            Dim strFilename As String = StrSplitResult(1)
            Dim ProposalPath As String = sFilePath & "\" & strFilename
            Dim DrawingPah As String = uploadfilepath & sFilePath & "\Drawings\" & strFilename
            Dim strPath As String = uploadfilepath & ProposalPath
            Dim DrawingPath As String = strPath
            ' The lookup order under the upload root is: the proposal folder plus
            ' AttachedFileName, then the proposal folder plus the relative name, then its Drawings
            ' subfolder plus the relative name, and finally the stored Attachment path itself.
            If File.Exists(uploadfilepath & sFilePath & "\" & dtTable.Rows(FileIndex)("AttachedFileName")) Then
                DrawingPath = uploadfilepath & sFilePath & "\" & dtTable.Rows(FileIndex)("AttachedFileName")
            ElseIf File.Exists(strPath) Then
                DrawingPath = strPath
            ElseIf File.Exists(DrawingPah) Then
                DrawingPath = uploadfilepath & sFilePath & "\Drawings\" & strFilename
            Else
                DrawingPath = uploadfilepath & dtTable.Rows(FileIndex)("Attachment")
            End If
            Dim objFileInfo As FileInfo = New IO.FileInfo(DrawingPath)
            Dim objAttachedFileName As Object = dtTable.Rows(FileIndex)("AttachedFileName")
            If objFileInfo.Exists Then
                ' Clear drops any page output already buffered, so only the file bytes are sent.
                ' Response.End then stops the page so no markup follows.
                Response.Clear()

                Response.AddHeader("Content-Disposition", "attachment; filename=" + objAttachedFileName)
                Response.AddHeader("Content-Length", objFileInfo.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(objFileInfo.FullName)
                Response.End()
            Else
                Me.lblerror.Text = "File Does not Exist!"
            End If
        Else
            Me.lblerror.Text = "File Does not Exist!"
        End If
        objMsgDocument = Nothing

    End Sub

    ''' <summary>
    ''' The M and O buttons download from the mandatory and optional document spreads respectively,
    ''' through DocAttachmentClick.
    ''' </summary>
    Protected Sub DocAttachedM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedM.Click
        DocAttachmentClick("FPM")

    End Sub

    Protected Sub DocAttachedO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedO.Click
        DocAttachmentClick("FPO")
    End Sub

#End Region


End Class
