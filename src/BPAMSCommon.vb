Imports System.Xml
Imports System.IO

Partial Public Class BPAMSCommon

    ''' <summary>
    ''' ToͼǩȫֱKey
    ''' </summary>
    ''' <param name="XmlDocument">BodyXML</param>
    ''' <returns>Ͱload</returns>
    Public Shared Function GetTGKey(ByVal XmlDocument As XmlDocument) As XmlElement
        ' The element is created by this document but not attached, so the caller must append it
        ' where the grid expects its Cfg node.
        GetTGKey = XmlDocument.CreateElement("Cfg")
        GetTGKey.SetAttribute("Code", "TREEGRID_LICENSE_CODE")
    End Function

    ''' <summary>
    ''' ͼǩĿXML
    ''' </summary>
    Public Shared Function GetTGBlank() As String
        ' An empty grid: the same Cfg code, IO Result 0 and a Body with one empty B node.
        GetTGBlank = "<Grid><Cfg Code=""TREEGRID_LICENSE_CODE""/><IO Result=""0""/><Body><B></B></Body></Grid>"
    End Function

    ''' <summary>
    ''' Returns "Latest Drawing is set." only when approved .dwg rows exist, Nothing when there are
    ''' none, and the exception message on failure, so callers must tell these apart by the string.
    ''' </summary>
    Public Function setDWG(ByVal piMessageId As String, ByVal pobjPage As System.Web.UI.Page, Optional ByVal iAttachOrder As Integer = -1) As String
        Dim objVMsgDocument As New CSMsgFLow.VMsgDocument
        Dim objFileManagment As Object
        Dim objAppendixA As New RALNETEC.BPAMS.ProposalAppendixA
        Dim objRecordLocation As New CoServer.VRecordLocation
        Dim i As Integer
        Dim AttachCount As Integer
        Dim sFileName As String
        Dim sGetPath_NewRepo As String
        Dim sDWGPath As String
        Dim sFilePath As String
        Dim sFullPath As String
        Dim sDrawingsPath As String

        ' To get data from AttachmentA
        Dim attachID As Integer
        Dim appendixdt As New DataTable

        Dim sRepoPhysicalPath_Attachments As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath()

        Dim objBP As New RALNETEC.BPAMS.BP_ColonyMaster
        Dim BPplot As New RALNETEC.BPAMS.BP_ColonyPlots

        Dim PathART() As String
        Dim PathARTCnt As Integer

        Dim objDrawingsManagment As Object
        Dim objDrawingFile As Object
        Dim objLatestFile As Object
        Dim objAttachFile As Object
        Dim sFlwID As String
        Dim sSurveyNo As String
        Dim sBreadth As String
        Dim strrootPath As String
        Dim PlotNo As String
        Dim strFileDirectory, Myfile, FileName, FileExt, FileNamenew As String

        Try
            objAppendixA.getTMCProposalAppendixA(2, piMessageId)

            If Not objAppendixA Is Nothing Then
                attachID = objAppendixA.DocID
                sFilePath = getFilePath(objAppendixA.ProposalID)
            End If

            objFileManagment = CreateObject("Scripting.FileSystemObject")

            sGetPath_NewRepo = sRepoPhysicalPath_Attachments + sFilePath

            ' FileSystemObject.CreateFolder makes one level only, so the proposal folder has to
            ' exist before the Drawings folder below it is created.
            If Not objFileManagment.FolderExists(sGetPath_NewRepo) Then
                objFileManagment.CreateFolder(sGetPath_NewRepo)
                objFileManagment = Nothing
            End If

            objDrawingsManagment = CreateObject("Scripting.FileSystemObject")
            strrootPath = sRepoPhysicalPath_Attachments + sFilePath + "\Drawings"
            If Not objDrawingsManagment.FolderExists(strrootPath) Then
                objDrawingsManagment.CreateFolder(strrootPath)
                objDrawingsManagment = Nothing
            End If
            sFullPath = sRepoPhysicalPath_Attachments + sFilePath

            objFileManagment = CreateObject("Scripting.FileSystemObject")

            Dim fullPath As String
            Dim wholeName As String
            Dim oldFile As String

            Dim objFolder = objFileManagment.GetFolder(sGetPath_NewRepo)
            Dim objfiles = objFolder.Files

            ' Every drawing already in the proposal folder is moved into Drawings, so afterwards
            ' only the drawings copied below are left in the proposal folder.
            For Each objfile In objfiles

                fullPath = sGetPath_NewRepo & "\" & objfile.Name

                ' Only the last three characters are compared, case-insensitively, so "plan.DWG"
                ' matches, and so does any name that ends in "dwg" without a dot.
                If UCase(fullPath.Substring(fullPath.Length - 3)) = "DWG" Then

                    wholeName = objfile.Name
                    oldFile = sGetPath_NewRepo & "\" & Replace(objfile.Name, fullPath, wholeName)
                    objDrawingFile = CreateObject("Scripting.FileSystemObject")
                    If Not objDrawingFile.FileExists(sFullPath & "\Drawings\" & wholeName) Then

                        objFileManagment.MoveFile(fullPath, sFullPath & "\Drawings\" & wholeName)
                    Else

                        ' MoveFile fails when the target exists, so a same-named file in Drawings
                        ' is deleted first and the newer file replaces it.
                        objDrawingFile.DeleteFile(sFullPath & "\Drawings\" & wholeName)
                        objFileManagment.MoveFile(fullPath, sFullPath & "\Drawings\" & wholeName)
                    End If
                End If
            Next
            sFullPath = sRepoPhysicalPath_Attachments + sFilePath

            appendixdt = CSMsgFLow.VMsgDocument.GetApprovedDrawing(piMessageId, iAttachOrder, 0, "AttachId", False, ".dwg").Tables(0)

            If appendixdt.Rows.Count > 0 Then
                ' With the default -1 only row 0 is copied, while with a given order every
                ' returned row is copied.
                If iAttachOrder = -1 Then

                    setVartualPath(appendixdt, sFilePath, sFilePath & "\Drawings\")

                    sFileName = appendixdt.Rows(0)("AttachedFileName")

                    sDWGPath = appendixdt.Rows(0)("Attachment")

                    objLatestFile = CreateObject("Scripting.FileSystemObject")
                    If Not objLatestFile.FileExists(sFullPath & "\" & sFileName) Then
                        ' A destination ending in "\" keeps the source file's name, so the
                        ' existence check by AttachedFileName only matches when that name equals
                        ' the file name in Attachment.
                        objLatestFile.Copyfile((sRepoPhysicalPath_Attachments & sDWGPath), sFullPath & "\")
                    Else
                        objLatestFile.DeleteFile(sFullPath & "\" & sFileName)
                        objLatestFile.Copyfile((sRepoPhysicalPath_Attachments & sDWGPath), sFullPath & "\")
                    End If
                    objLatestFile = Nothing
                Else

                    setVartualPath(appendixdt, sFilePath, sFilePath & "\Drawings\", True)

                    For AttachCount = 0 To appendixdt.Rows.Count - 1

                        sFileName = appendixdt.Rows(AttachCount)("AttachedFileName")

                        sDWGPath = appendixdt.Rows(AttachCount)("Attachment")

                        objAttachFile = CreateObject("Scripting.FileSystemObject")
                        If Not objAttachFile.FileExists(sFullPath & "\" & sFileName) Then
                            objAttachFile.Copyfile((sRepoPhysicalPath_Attachments & sDWGPath), sFullPath & "\")
                        Else
                            objAttachFile.DeleteFile(sFullPath & "\" & sFileName)
                            objAttachFile.Copyfile((sRepoPhysicalPath_Attachments & sDWGPath), sFullPath & "\")
                        End If
                        objAttachFile = Nothing

                    Next
                End If

                objFileManagment = Nothing
                Return "Latest Drawing is set."
            End If

        Catch ex As Exception
            Return (ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' In single mode row 0 is pointed at the main folder and every other row at Drawings.
    ''' </summary>
    Public Sub setVartualPath(ByVal dt As DataTable, ByVal sMainPath As String, ByVal sDrawingsPath As String, Optional ByVal bMultiple As Boolean = False)

        Dim objAttachment As CSMsgFLow.Attachment
        Dim objVMsgDocument As CSMsgFLow.VMsgDocument
        Dim dtNew As DataTable = dt
        Dim k As Integer
        Dim l As Integer

        If bMultiple = True Then
            objVMsgDocument = New CSMsgFLow.VMsgDocument()
            ' Multiple mode reloads all approved drawings for the message, so dt must hold at
            ' least one row for Rows(0) to exist.
            dtNew = CSMsgFLow.VMsgDocument.GetApprovedDrawing(dt.Rows(0)("MsgId"), -1, 0, "AttachId", False, ".dwg").Tables(0)
        End If

        For k = 0 To dtNew.Rows.Count - 1
            If k = 0 And bMultiple = False Then
                objAttachment.UpdateVitualPath(dtNew.Rows(k)("AttachID"), sMainPath & "\")
            Else
                objAttachment.UpdateVitualPath(dtNew.Rows(k)("AttachID"), sDrawingsPath)
            End If
        Next

        ' This runs after the loop that pointed every drawing at Drawings, so the passed rows end
        ' up on the main folder and the rest stay on Drawings.
        If bMultiple = True Then
            For l = 0 To dt.Rows.Count - 1
                objAttachment.UpdateVitualPath(dt.Rows(l)("AttachID"), sMainPath & "\")
            Next
        End If
    End Sub

    Public Sub SetRecordVirtualPath(ByVal iReferenceId As Integer, ByVal sNewPath As String, ByVal iRecordType As Integer, ByVal iRecordSubType As Integer,
                                    Optional ByVal sFlowID As String = "", Optional ByVal sProposalID As Integer = 0)

        ' Errors are swallowed, so rows handled before a failure keep their new path while the
        ' rest keep the old one.
        Try


            Dim ds As DataSet
            Dim objBPRecordAttachments As New CSWorkFlow.Record_Attachments
            Dim dr As DataRow


            ds = objBPRecordAttachments.GetRecordAttachment(iReferenceId, iRecordType, iRecordSubType, sFlowID, sProposalID, -1, "", "", CSWorkFlow.Record_Attachments.SortOrd.Ascending)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then

                    For Each dr In ds.Tables(0).Rows
                        setRecordAttachFile(objBPRecordAttachments, dr("AttachID"), dr("Attachment").ToString(), sNewPath)
                    Next
                End If
            End If

        Catch ex As Exception

        End Try


    End Sub

    Public Sub setRecordAttachFile(ByVal objRecord_Attachments As CSWorkFlow.Record_Attachments, ByVal iAttachID As Integer, ByVal sSourcePath As String, ByVal sNewPath As String)


        Try


            Dim sSeparator As String = "_"
            Dim sRepoPhysicalPath_Attachments As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath()
            Dim sAttachmentName As String
            Dim sDestinationpath, sFilePath As String

            ' For example, sNewPath "P1" and source "X\a.dwg" give the stored path
            ' "Proposal\P1\a.dwg".
            sFilePath = "Proposal\" & sNewPath
            sDestinationpath = sRepoPhysicalPath_Attachments + sFilePath

            ' The stored Attachment path is relative to the repository root.
            sSourcePath = sRepoPhysicalPath_Attachments + sSourcePath

            If Not Directory.Exists(sDestinationpath) Then
                Directory.CreateDirectory(sDestinationpath)
            End If


            sAttachmentName = Path.GetFileName(sSourcePath)


            'this variable contains path + file name to be saved 
            'on the repository with the new file name
            sFilePath = sFilePath & "\" & sAttachmentName


            'this variable contains physical path + file name to be saved 
            'on the repository with the new file name
            sDestinationpath = sDestinationpath & "\" & sAttachmentName

            ' The copy overwrites an existing file, and because an exception skips the update
            ' below, the record only changes once the copy has succeeded.
            File.Copy(sSourcePath, sDestinationpath, True)


            objRecord_Attachments.UpdateRecordVitualPath(iAttachID, sFilePath)


        Catch ex As Exception

        End Try


    End Sub

#Region "Members the pages call"

    ''' <summary>The flag of a rejected proposal that is to be resubmitted.</summary>
    Public Enum enResubmit
        No = 0
        Yes = 1
    End Enum

    ''' <summary>Client-path IDs of document kinds (see getClientPath).</summary>
    Public Enum DocumentsType
        SiteVisitReport = 31
    End Enum

    ''' <summary>
    ''' The organisation's own URL for a page: the Url of the entry of ClientPath.xml (in the
    ''' organisation's config folder) with that page name, path ID and index; "" when there is
    ''' none, and the caller then takes its default page.
    ''' </summary>
    Public Shared Function getClientPath(ByVal sPageName As String, ByVal iPathID As Integer, Optional ByVal iIndex As Integer = 0) As String
        Dim sFile As String = seConfigBPAMS.Config_Session.ORGConfigPhysicalPath() & "/" & seConfigBPAMS.Config_Session.GetConfigAPPValue("OrgShortName") & "/ClientPath.xml"
        If Not File.Exists(sFile) Then Return ""
        Dim oDoc As New XmlDocument
        oDoc.Load(sFile)
        For Each oPath As XmlElement In oDoc.SelectNodes("ClientPath/Path")
            If oPath.GetAttribute("Page") = sPageName AndAlso oPath.GetAttribute("ID") = CStr(iPathID) AndAlso oPath.GetAttribute("Index") = CStr(iIndex) Then
                Return oPath.GetAttribute("Url")
            End If
        Next
        Return ""
    End Function

    ''' <summary>A proposal's folder below the upload root: "\Proposal\" and its FolderPath.</summary>
    Public Shared Function getFilePath(ByVal iProposalID As Integer) As String
        Dim objProposal As New RALNETEC.BPAMS.B_ProjectDetails
        objProposal = objProposal.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProposalId, iProposalID)
        If objProposal Is Nothing Then Return ""
        Return "\Proposal\" & objProposal.FolderPath
    End Function

    ''' <summary>Text for a quoted argument of a script: every character but a letter or a digit as a \u escape. Nothing gives "".</summary>
    Public Shared Function ScriptText(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In s
            If (c >= "a"c AndAlso c <= "z"c) OrElse (c >= "A"c AndAlso c <= "Z"c) OrElse (c >= "0"c AndAlso c <= "9"c) Then
                sb.Append(c)
            Else
                sb.Append("\u").Append(Convert.ToInt32(c).ToString("x4"))
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Whether a physical path lies inside the upload folder.</summary>
    Public Shared Function IsInsideUploadFolder(ByVal sPhysicalPath As String) As Boolean
        Try
            Dim sBase As String = Path.GetFullPath(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & "\")
            If Not sBase.EndsWith(Path.DirectorySeparatorChar) Then sBase &= Path.DirectorySeparatorChar
            Return Path.GetFullPath(sPhysicalPath).StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>The row of an attachment sheet whose path column (4) holds this path, or -1 when no row lists it.</summary>
    Public Shared Function RowOfPath(ByVal oSheet As FarPoint.Web.Spread.SheetView, ByVal sPath As String) As Integer
        For j As Integer = 0 To oSheet.Rows.Count - 1
            If sPath = Convert.ToString(oSheet.Cells(j, 4).Value) Then Return j
        Next
        Return -1
    End Function

    ''' <summary>A new proposal's folder tree (FolderPath.CreateFolderPath), with the organisation's report logo.</summary>
    Public Shared Sub CreateFolderPath(ByVal iDocId As Long, ByVal sFolderName As String)
        FolderPath.CreateFolderPath(iDocId, sFolderName, seConfigBPAMS.Config_Session.GetConfigValue("ReportLogoName"))
    End Sub

    ''' <summary>The next number of a document kind (file, challan, receipt, certificate...).</summary>
    Public Shared Function GenerateNumber(ByVal eDocument As seConfigBPAMS.clsDocNumber.enDocumentList) As String
        Return seConfigBPAMS.clsDocNumber.GetNextNumber(eDocument)
    End Function

    ''' <summary>
    ''' Whether the AutoDCR scrutiny reports (checklist and failed list) are in the proposal's
    ''' Report folder; bPlotAreaReport tells whether its plot-area report is there too.
    ''' </summary>
    Public Function CheckAutoDCRReports(ByRef bPlotAreaReport As Boolean, ByVal iProposalID As Integer) As Boolean
        Dim sReportPath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath() & getFilePath(iProposalID) & "\Report\"
        bPlotAreaReport = File.Exists(sReportPath & "plotarea.html")
        Return File.Exists(sReportPath & "checklist.html") AndAlso File.Exists(sReportPath & "failedlist.html")
    End Function

    ''' <summary>Whether PreDCR has verified the drawing's conversion: the PREDCR result (1: passed) it writes under AUTODCR_CHECKS of the proposal's Data.xml.</summary>
    Public Function bCheckPreDCRInXML(ByVal iProposalID As Integer, ByVal objPage As System.Web.UI.Page) As Boolean
        Return AutoDCRCheckInXML(iProposalID, "PREDCR") = 1
    End Function

    ''' <summary>The AutoDCR scrutiny result under AUTODCR_CHECKS of the proposal's Data.xml: 1 when the drawing passed the rules, 0 when it failed or has not been run.</summary>
    Public Function bCheckAutoDCRInXML(ByVal iProposalID As Integer, ByVal objPage As System.Web.UI.Page) As Integer
        Return AutoDCRCheckInXML(iProposalID, "AUTODCR")
    End Function

    Private Shared Function AutoDCRCheckInXML(ByVal iProposalID As Integer, ByVal sNode As String) As Integer
        Dim sFile As String = ProposalDataXmlPath(iProposalID)
        If Not File.Exists(sFile) Then Return 0
        Dim oDoc As New XmlDocument
        oDoc.Load(sFile)
        Dim oNode As XmlNode = oDoc.SelectSingleNode("/INWARDINFO/AUTODCR_CHECKS/" & sNode)
        If oNode Is Nothing Then Return 0
        Return CInt(Val(oNode.InnerText))
    End Function

    ''' <summary>Whether the proposal's Data.xml carries the scrutiny date AutoDCR writes with its results (AUTODCR_CHECKS/SCRUTINY_DATE).</summary>
    Public Function bCheckDateInXML(ByVal iProposalID As Integer, ByVal objPage As System.Web.UI.Page) As Boolean
        Dim objRead As New ReadDataXML
        Return objRead.ReadScrutinyDate(ProposalDataXmlPath(iProposalID)) > CDate("01/01/1900")
    End Function

    ''' <summary>Reads the AutoDCR results of the proposal's Data.xml back into its flat, sanction and discretion data (ReadAndSaveXMLData), with the scrutiny date the file holds.</summary>
    Public Sub ReadAndSaveXMLDataLatest(ByVal iProposalID As Integer)
        Dim objRead As New ReadDataXML
        ReadAndSaveXMLData(CStr(iProposalID), objRead.ReadScrutinyDate(ProposalDataXmlPath(iProposalID)))
    End Sub

    ''' <summary>Saves the sanction data of the proposal's Data.xml: plot and buildings (StoreDataXML), then the floor-wise building details.</summary>
    Public Sub SaveAllSanctionData(ByVal iProposalID As Integer, ByVal objPage As System.Web.UI.Page)
        Dim sDataFile As String = ProposalDataXmlPath(iProposalID)
        Dim objStore As New RALNETEC.BPAMS.StoreDataXML
        objStore.GetAllDataXML(iProposalID, sDataFile, True, True, 1)
        Dim objBldg As New SaveFloorWiseBldgDetails
        objBldg.GetData(iProposalID, sDataFile, True, True)
    End Sub

    ''' <summary>The physical path of a proposal's Data.xml.</summary>
    Private Shared Function ProposalDataXmlPath(ByVal iProposalID As Integer) As String
        Return seConfigBPAMS.Config_Session.UploadedFilePhysicalPath() & getFilePath(iProposalID) & "\Data.xml"
    End Function

    ''' <summary>
    ''' Sends (or returns) a message along its flow to the post and person given as "post-person".
    ''' The new flow keeps what the caller gives; -1 (False) leaves a value as a new flow has it:
    ''' iLanguageType (VFlow.enLanguageType), iTargetType (1 approval, 2 copy), iReject
    ''' (enResubmit.Yes: the file goes back as rejected, FlowStatus Rejected), the sender
    ''' (iMsgFlowSrcId, iMsgFlowSrcPostId; else the session's user and post), iMsgFlowStatus,
    ''' iNextPostId, iLeafID (its action item), iActionType (4: sent by the system or the DCR cell,
    ''' as UserRemark's filter reads it), the target's class and responder state, and pbDCRCellFlow
    ''' (FlowType DCRCellFlow).
    ''' </summary>
    Public Shared Sub sendProposal(ByVal iSendProposal As enSendProposal, ByVal piMessageId As Integer, ByVal piFlowId As Integer,
                                   ByVal psPostExpertId As String, ByVal piNxtPrvDesignation As Integer, ByVal pstxtRemarks As String,
                                   Optional ByVal iLanguageType As Integer = 1, Optional ByVal iTargetType As Integer = -1, Optional ByVal pbFlowGroupIncrement As Boolean = False,
                                   Optional ByVal iReject As Integer = -1, Optional ByVal iMsgFlowSrcId As Integer = -1, Optional ByVal iMsgFlowSrcPostId As Integer = -1,
                                   Optional ByVal iMsgFlowStatus As Integer = -1, Optional ByVal iNextPostId As Integer = -1, Optional ByVal iLeafID As Integer = -1,
                                   Optional ByVal iActionType As Integer = -1, Optional ByVal iTargetClsId As Integer = -1, Optional ByVal iResponderActive As Integer = -1,
                                   Optional ByVal pbDCRCellFlow As Boolean = False)
        ' The steps of sendReturnDCRCellFlow over the message flow: close the current flow and its
        ' latest target, create the next flow with one target, move the message to its next (or
        ' previous) step. Errors are logged as there.
        Dim tempArr() As String
        Try
            Dim mPostId, mUserId, mFlowGroup As Integer
            Dim mCurFlow As New CSWorkFlow.VMsgFlow(piFlowId)
            mFlowGroup = mCurFlow.FlowGroup
            If mCurFlow.FlowId > 0 Then
                mCurFlow.OutwardDate = Now
                If mCurFlow.FlowStatus <> CSWorkFlow.VFlow.Flow_Status.Rejected And mCurFlow.FlowStatus <> CSWorkFlow.VFlow.Flow_Status.RejoinderSent Then
                    mCurFlow.FlowStatus = CSWorkFlow.VFlow.Flow_Status.Pending
                End If
                mCurFlow.Update()
                Dim mOldTarget As New CSWorkFlow.VMsgFlowTarget(piFlowId)
                If mOldTarget.ID > 0 Then
                    mOldTarget.ResponderActive = CSWorkFlow.VMsgFlowTarget.ResponderStatus.Closed
                    mOldTarget.Update()
                End If
            End If

            tempArr = Split(psPostExpertId, "-")
            mPostId = CInt(tempArr(0))
            mUserId = CInt(tempArr(1))

            Dim mTarget As New CSWorkFlow.VMsgFlowTarget()
            With mTarget
                .TargetClsId = If(iTargetClsId <> -1, iTargetClsId, seConfigBPAMS.VFlowTarget.enTargetClass.Eoffice)
                .TargetId = mUserId
                .TargetPostId = mPostId
                .TargetType = If(iTargetType <> -1, iTargetType, 1)
                .ResponderActive = If(iResponderActive <> -1, iResponderActive, CSWorkFlow.VMsgFlowTarget.ResponderStatus.Active)
            End With
            Dim vMsgFlow As New CSWorkFlow.VMsgFlow()
            With vMsgFlow
                .MsgId = piMessageId
                If pbFlowGroupIncrement Then
                    .FlowGroup = mFlowGroup + 1
                Else
                    .FlowGroup = mFlowGroup
                End If
                .Remarks = pstxtRemarks.Trim()
                .InwardDate = Now
                .MsgFlowSrcClsId = CSWorkFlow.VFlow.enFlowByClass.Euthority
                .MsgFlowSrcId = If(iMsgFlowSrcId <> -1, iMsgFlowSrcId, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserId))
                .MsgFlowSrcPostId = If(iMsgFlowSrcPostId <> -1, iMsgFlowSrcPostId, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.CurrentPostID))
                If iSendProposal = enSendProposal.iReturn Then
                    .FlowStatus = CSWorkFlow.VFlow.Flow_Status.Return
                Else
                    .FlowStatus = CSWorkFlow.VFlow.Flow_Status.Open
                End If
                If iReject = enResubmit.Yes Then .FlowStatus = CSWorkFlow.VFlow.Flow_Status.Rejected
                If iMsgFlowStatus <> -1 Then .FlowStatus = iMsgFlowStatus
                .TargetDesignationID = piNxtPrvDesignation
                .FlowType = If(pbDCRCellFlow, CSWorkFlow.VFlow.enFlowType.DCRCellFlow, CSWorkFlow.VFlow.enFlowType.Normal)
                If iLanguageType <> -1 Then .LanguageType = iLanguageType
                If iNextPostId <> -1 Then .NextPostId = iNextPostId
                If iLeafID <> -1 Then .LeafID = iLeafID
                If iActionType <> -1 Then .ActionType = iActionType
                .Targets = New ArrayList From {mTarget}
                .Create()
            End With

            Dim objDoc As New CSMsgFLow.VMsgDocument()
            objDoc.GetDocumentById(piMessageId)
            If iSendProposal = enSendProposal.iReturn Then
                objDoc.CurrentSequence = objDoc.CurrentSequence - 1
            Else
                objDoc.CurrentSequence = objDoc.CurrentSequence + 1
            End If
            If objDoc.State = CSMsgFLow.clsMsgCommon.MsgState.Created Then objDoc.State = CSMsgFLow.clsMsgCommon.MsgState.Submitted
            objDoc.Update()
            objDoc.CurrentDesignationID = piNxtPrvDesignation
            objDoc.UpdateCurrentDesignationID(piMessageId)
            objDoc.UpdateCurrentSequence(piMessageId)
        Catch ex As Exception
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMS.Common", "BPAMSCommon", "sendProposal", ex.Message)
        End Try
    End Sub

    ''' <summary>Appends a line (the machine identity the browser reported) to MachineLog.txt in the upload folder.</summary>
    Public Sub CreateText(ByVal sText As String)
        File.AppendAllText(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath() & "MachineLog.txt", Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & sText & Environment.NewLine)
    End Sub

    ''' <summary>Drops the sanction data a proposal's last scrutiny saved (previous sanction data with its floors, sanction plots), before a new run.</summary>
    Public Sub DeleteSanctionDetails(ByVal iProposalID As Integer)
        Dim objSanction As New RALNETEC.BPAMS.LORRETORPreviousSanctionData
        objSanction.DeletePreviousSanactionData(iProposalID, -1)
        Dim objPlots As New RALNETEC.BPAMS.B_SanctionPlots
        objPlots.DeleteplotData(iProposalID, -1)
    End Sub

#End Region

End Class
