Imports System.Data
Imports System.IO
Imports RALNETEC.BPAMS
Imports System.Security.Cryptography
Imports RALNETEC.Notification

''' <summary>
''' Code-behind for the proposal page. The query string selects one of two flows: caseTrack 1
''' creates a proposal and caseTrack 2 updates one. Page_Load fills the attachment frame and the two
''' document checklists, the click handlers stream files under the upload root, and save_Click
''' stores attachments and checklists and then redirects.
''' </summary>
Public Class AddProposal
    Inherits System.Web.UI.Page
    ' Private variables
    Private iDepartmentID As Integer
    ''' <summary>
    ''' Designation id from the session, read again on every request because page fields do not
    ''' survive a postback.
    ''' </summary>
    Private iDesignationID As Integer
    Private iCount As Integer
    ''' <summary>
    ''' Session user id, used both as the expert id in DocAttached_Click and as the architect
    ''' session id for caseTrack 1.
    ''' </summary>
    Private iSessionID As Long
    ''' <summary>
    ''' 1 drives the create flow and 2 the update flow; any other value skips most caseTrack
    ''' branches. A missing parameter converts to 0, and a non-numeric one throws.
    ''' </summary>
    Public ReadOnly Property caseTrack() As Integer
        Get
            Return CType(Request.QueryString("caseTrack"), Integer)
        End Get
    End Property
    ''' <summary>
    ''' Message id from "iId". It is the key passed with selector 2 to getTMCProposalAppendixA, and
    ''' the id sent to AttachFile.aspx and the document lookups.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return CType(Request.QueryString("iId"), Integer)
        End Get
    End Property
    ''' <summary>
    ''' Passed back unchanged in the update redirect so the target page keeps the same flow.
    ''' </summary>
    Public ReadOnly Property FlowId() As Integer
        Get
            Return CType(Request.QueryString("FlowId"), Integer)
        End Get
    End Property
    Public ReadOnly Property Mode() As Integer
        Get
            Return CType(Request.QueryString("mode"), Integer)
        End Get
    End Property
    ''' <summary>
    ''' Status text that the create redirect places in "error". Page_Load shows it HTML-encoded.
    ''' </summary>
    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property
    ''' <summary>
    ''' Runs the per-request setup first, then the first-load-only setup. Any exception ends up as
    ''' text in lblerror instead of an error page.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
            SeTb1.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "/icons"
            seTB2.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "/icons"
            ' The value is encoded because it comes from the query string and is written into the
            ' label.
            If Not Trim(sError) = "" Then lblerror.Text = Server.HtmlEncode(sError) Else lblerror.Text = ""
            ' The third argument selects which configured client path is returned: 1 for the
            ' proposal path and 2 for the view path. Selector 0 is used for the redirect in
            ' saveOldStructure.
            hidCleintProposalPath.Text = BPAMSCommon.getClientPath("AddProposal.aspx", 5, 1)
            hidCleintPath.Text = BPAMSCommon.getClientPath("AddProposal.aspx", 5, 2)

            ' Fallback view path that ends in "mode=", so the update redirect's appended 1
            ' completes it as mode=1.
            If Trim(hidCleintPath.Text) = "" Then hidCleintPath.Text = "Proposals/ViewProposal.aspx?ManDoc=Yes&OptDoc=Yes&AllDoc=No&mode="
            'Changed to Make TabName Dynamic


            Dim sTabNameAddProposal As String
            ' The first tab is renamed only when the config value is non-blank; otherwise the
            ' markup text stays.
            sTabNameAddProposal = seConfigBPAMS.Config_Session.GetConfigValue("AddProposalTabName")
            If Not Trim(sTabNameAddProposal) = "" Then
                RadTabStrip1.Tabs(0).Text = sTabNameAddProposal
            End If
            Dim objAppEx As HRMS.Expert
            objAppEx = New HRMS.Expert
            hidTodaydate.Text = fnCommon.convertdate(Today.Date)
            ' The hidden field copies this so client script can branch on the designation.
            iDesignationID = CType(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesignationID), Integer)
            hidDesgId.Value = iDesignationID
            ' Architect, licensed engineer, structural engineer and both supervisor designations
            ' all map to department 1 instead of the session office. The config values are
            ' converted with Val, so a missing key becomes 0.
            If iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer")) Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineer")) Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("SupervisorID")) Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("SupervisorIID")) Then
                iDepartmentID = 1
            Else
                iDepartmentID = CType(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.OfficeID), Integer)

            End If
            iSessionID = CType(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.SessionID), Long)
            ' The proposal lookup, attachment frame, checklists and toolbar are set up only on the
            ' first load and are kept through view state after that.
            If Not Page.IsPostBack Then
                ' Stores the string "True" only when mode=1, otherwise "False".
                If Mode = 1 Then hidIsArchitectValid.Text = True Else hidIsArchitectValid.Text = False


                Dim objCommon As fnCommon
                Dim objPropApp As ProposalAppendixA
                Dim iProposalId As Integer
                objCommon = New fnCommon
                objPropApp = New RALNETEC.BPAMS.ProposalAppendixA
                ' Selector 2 looks the appendix up by message id; saveOldStructure uses selector 1
                ' with a proposal id.
                objPropApp.getTMCProposalAppendixA(2, MessageId)
                If Not objPropApp Is Nothing Then
                    If objPropApp.ProposalID > 0 Then
                        iProposalId = objPropApp.ProposalID
                        'Get Proposal status
                        Dim objBPStatus As RALNETEC.BPAMS.BP_Proposal_Status
                        objBPStatus = New RALNETEC.BPAMS.BP_Proposal_Status
                        ' The drawing sub-status is read from the "TCDataSource" connection and
                        ' exposed to client script through hidDwgStatus.
                        objBPStatus.GetByProcessID(iProposalId, "TCDataSource")
                        If Not objBPStatus Is Nothing Then
                            hidDwgStatus.Value = objBPStatus.DwgSubStatus
                        End If
                    End If
                End If
                ' Stays 0 when no appendix or proposal id is found, so both checklists are then
                ' bound to proposal 0.
                hidePropopsalID.Text = iProposalId
                hidProposalId.Value = iProposalId
                ' Order matters only in that fillDocumentCheck must run before the checklists
                ' render; the toolbar setup depends on caseTrack alone.
                fillAttachmentDetails()
                fillDocumentCheck(iProposalId, 1)
                SetToolbarOptionsAccToDesig()
                If iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer")) Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineer")) Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("SupervisorID")) Or iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("SupervisorIID")) Then
                    Dim lArchitectSessionID As Long
                    If caseTrack = 1 Then
                        lArchitectSessionID = iSessionID
                    ElseIf caseTrack = 2 Then
                        lArchitectSessionID = objPropApp.ArchitectID
                    End If
                End If

            End If
            'Code Added to make font size dynamic for ManDoc and OptDoc Listboxes
            If Not (seConfigBPAMS.Config_Session.GetConfigValue("DocumentFont_Size") = Nothing) And Not (seConfigBPAMS.Config_Session.GetConfigValue("DocumentFont_Size") = "") Then
                ' The same configured font size is applied to both checklists, and only when the
                ' value is non-empty.
                DocumentChecklistMandatory.DocNameFont_Size = seConfigBPAMS.Config_Session.GetConfigValue("DocumentFont_Size")
                DocumentChecklistOptional.DocNameFont_Size = seConfigBPAMS.Config_Session.GetConfigValue("DocumentFont_Size")
            End If

        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' caseTrack 1 shows only the first item of SeTb1 and hides item 1 of seTB2. caseTrack 2 shows
    ''' both SeTb1 items and leaves seTB2 alone. Any other value changes no items but still shows
    ''' SeTb1.
    ''' </summary>
    Public Function SetToolbarOptionsAccToDesig()
        If caseTrack = 1 Then
            SeTb1.Items(0).Visible = True
            SeTb1.Items(1).Visible = False
            seTB2.Items(1).Visible = False
        ElseIf caseTrack = 2 Then
            SeTb1.Items(0).Visible = True
            SeTb1.Items(1).Visible = True
        End If
        SeTb1.Visible = True

    End Function
    ''' <summary>
    ''' Points the attachment iframe at AttachFile.aspx for this message. Any other caseTrack leaves
    ''' the frame without a src.
    ''' </summary>
    Private Sub fillAttachmentDetails()
        Try
            ' Clears the previous src first so that only one value is rendered; a failure here is
            ' ignored.
            Me.ifrmAttachment.Attributes.Remove("src")
        Catch ex As Exception
        End Try

        If caseTrack = 2 Then

            ' An update allows one attachment slot per upload; creation (caseTrack 1) allows four.
            Me.ifrmAttachment.Attributes.Add("src", "AttachFile.aspx?iMessageId=" & Me.MessageId & "&iAttachCount=1" & "&iVal=0")
        ElseIf caseTrack = 1 Then

            Me.ifrmAttachment.Attributes.Add("src", "AttachFile.aspx?iMessageId=" & Me.MessageId & "&iAttachCount=4" & "&iVal=0")
        End If
    End Sub

    'Download Proposals with Approved status and other Drawings separately 
    Protected Sub Attached_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Serves one approved drawing, chosen by the row index in hidFileNo. It tries several
        ' candidate locations and writes the file only if the resolved path lies under the upload
        ' root.
        Dim objMsgAttach As New CSMsgFLow.VMsgDocument
        Dim objPAAFile As New ProposalAppendixA
        objPAAFile.getTMCProposalAppendixA(2, MessageId)
        Dim PaafolderPath As String
        Dim duplicateFolderPath As String
        Dim duplicateFilePath As String
        Dim strFileName As String
        Dim arrFileName() As String
        Dim strApprovedFileName As String
        If Not (objPAAFile Is Nothing) Then
            ' If the appendix lookup finds nothing, PaafolderPath stays Nothing and every
            ' candidate path below loses its "Proposal\folder" part.
            PaafolderPath = "Proposal" & "\" & objPAAFile.FolderName
        End If
        objPAAFile = Nothing
        Dim dt As New DataTable
        ' The approved drawings are sorted by AttachedOn, so the client's hidFileNo must index
        ' rows in that same order.
        dt = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, "").Tables(0)
        Dim index As Integer
        If dt.Rows.Count > 0 Then
            ' A hidFileNo index that is out of range for the table throws here, and there is no
            ' handler in this method.
            index = hidFileNo.Value
            strApprovedFileName = dt.Rows(index).Item("Attachment")
        End If
        Dim physicalPath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath
        Dim strFilePath As String

        ' With no rows the name is Nothing, Split returns a single element, and the method falls
        ' through to "File Does not Exist!". For "X\Doc\DocDepo\a.dwg", element 1 is "a.dwg".
        arrFileName = Split(strApprovedFileName, "\Doc\DocDepo\")
        If (arrFileName.Length > 1) Then
            'file can be in "Drawings" or in root
            Dim strArrayValue As String = arrFileName(1)
            duplicateFolderPath = PaafolderPath & "\" & strArrayValue

            duplicateFilePath = physicalPath & PaafolderPath & "\Drawings\" & strArrayValue

            strFileName = physicalPath + duplicateFolderPath
            ' Download check
            Dim strFilePath1 As String = strFileName
            ' Candidates are tried in this order: the AttachedFileName inside Proposal\<folder>,
            ' then a.dwg inside Proposal\<folder>, then Proposal\<folder>\Drawings\a.dwg, and
            ' finally the stored path taken relative to the upload root.
            If File.Exists(physicalPath + PaafolderPath & "\" & dt.Rows(index).Item("AttachedFileName")) Then

                strFilePath1 = physicalPath + PaafolderPath & "\" & dt.Rows(index).Item("AttachedFileName")
            ElseIf File.Exists(strFileName) Then
                strFilePath1 = strFileName
            ElseIf File.Exists(duplicateFilePath) Then
                strFilePath1 = physicalPath + PaafolderPath + "\Drawings\" + arrFileName(1)

            Else
                strFilePath1 = physicalPath & dt.Rows(index).Item("Attachment")
            End If
            Dim objFile As FileInfo = New FileInfo(strFilePath1)

            Dim strFileName1 As Object = dt.Rows(index).Item("AttachedFileName")
            ' The existence test and the containment test both use the resolved full path, so a
            ' name containing "..\" that leaves the upload root is refused.
            If objFile.Exists AndAlso IsUnderFolder(objFile.FullName, physicalPath) Then
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" + strFileName1)
                Response.AddHeader("Content-Length", objFile.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(objFile.FullName)
                ' Response.End stops the page after the file is written, so nothing after it runs
                ' on success.
                Response.End()
            Else
                lblerror.Text = "File Does not Exist!"
            End If

        Else
            lblerror.Text = "File Does not Exist!"
        End If
        objMsgAttach = Nothing
        objPAAFile = Nothing
    End Sub
    'End of code for downloading other Drawings 

    Private Shared Function IsUnderFolder(ByVal sFilePath As String, ByVal sBaseFolder As String) As Boolean
        ' Both paths go through GetFullPath, so ".." segments are collapsed before comparing. An
        ' empty base resolves to the current directory.
        Dim sFullBase As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(sBaseFolder), ".", sBaseFolder))
        ' The trailing separator stops sibling prefixes from matching: with base "C:\Up\", the
        ' file "C:\Upload\x" fails while "C:\Up\x" passes.
        If Not sFullBase.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            sFullBase &= System.IO.Path.DirectorySeparatorChar
        End If
        ' The comparison ignores case, matching how Windows compares paths.
        Return System.IO.Path.GetFullPath(sFilePath).StartsWith(sFullBase, StringComparison.OrdinalIgnoreCase)
    End Function


    ''' <summary>
    ''' Streams the file named in hidDocAttachFilePath, relative to the upload root. Before doing so
    ''' it copies the file into a per-expert DownLoad folder that is rebuilt on each click.
    ''' </summary>
    Protected Sub DocAttached_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim objCommon As New fnCommon()
        Dim objExpert As New HRMS.Expert
        Dim objDirectory As Object = CreateObject("Scripting.FileSystemObject") 'To Check which file to download depending on last file version or the file attached by the user.  
        Dim objMsgAttach As New CSMsgFLow.VMsgDocument
        Dim arrlAttachment As New ArrayList
        objMsgAttach = objMsgAttach.GetDocumentById(Me.MessageId, 0)

        objExpert = objExpert.GetExpertByID(iSessionID, "DataSource")
        Dim PaafolderPath As String
        Dim duplicateFolderPath As String
        Dim duplicateFilePath As String
        Dim strFileName As String
        Dim arrFileName() As String
        Dim foldername As String = "Doc\DocDepo"

        ' The expert's name without "$" becomes the folder name under DownLoad.
        Dim archName As String = Replace(objExpert.Name, "$", "")

        Dim physicalPath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath
        Dim strFilePath As String
        Dim strRemList As String
        Dim filename As String = hidDocAttachFilePath.Text
        Dim desiredDir As String
        Dim objFileItem As Object
        Dim dFileSize As Double

        strFilePath = physicalPath + filename
        If objDirectory.FileExists(strFilePath) Then 'if file name exists in directory
            objFileItem = objDirectory.GetFile(strFilePath)
            dFileSize = objFileItem.Size
            If dFileSize > 0 Then
                If archName <> "" Then
                    ' Deleting and recreating the folder leaves only the latest copy in it.
                    If objDirectory.FolderExists(physicalPath + "DownLoad\" + archName) Then
                        objDirectory.DeleteFolder(physicalPath + "DownLoad\" + archName, True)
                    End If

                    Dim duplicateFile As String = physicalPath & "DownLoad\" & archName

                    objDirectory.CreateFolder(duplicateFile)

                    ' The copy drops everything up to and including the first underscore:
                    ' "12_plan.pdf" is copied as "plan.pdf". A name without an underscore is not
                    ' copied.
                    Dim i As Integer = InStr(1, filename, "_") ' First character 
                    If i > 0 Then
                        Dim DdocName As String = Mid(filename, i + 1)
                        desiredDir = physicalPath & "DownLoad\" & archName & "\" & DdocName
                        objDirectory.CopyFile(strFilePath, desiredDir)
                    End If
                Else
                    objDirectory.CopyFile(strFilePath, desiredDir)
                End If
            Else


                ' A zero-byte file closes the window through CloseWindow with this message instead
                ' of copying.
                strRemList = "File Does not Exit!"

                objCommon.CloseWindow(Page, strRemList)
            End If
        End If





        Dim fileFinalName As String
        ' The response always serves the original path under the upload root, not the copy in
        ' DownLoad.
        fileFinalName = strFilePath

        Dim objFile As FileInfo = New FileInfo(fileFinalName)
        'If file exist then open it
        If objFile.Exists Then
            Response.Clear()
            ' The download name is the file's own name, underscore prefix included.
            Response.AddHeader("Content-Disposition", "attachment; filename=" + objFile.Name)
            Response.AddHeader("Content-Length", objFile.Length.ToString())
            Response.ContentType = "application/octet-stream"
            Response.WriteFile(objFile.FullName)
            Response.End()
        Else
            lblerror.Text = "File Does not Exit!"
        End If
        objExpert = Nothing
    End Sub
    ''' <summary>
    ''' Binds both checklists to the proposal with the smallfont grid style.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As Integer, ByVal iCaseType As Integer)
        DocumentChecklistMandatory.ProposalId = Val(iProposalId)
        DocumentChecklistOptional.ProposalId = Val(iProposalId)
        ' For updates the case type from the query string replaces the passed value of 1.
        If caseTrack = 2 Then iCaseType = Request.QueryString("CaseType")
        DocumentChecklistMandatory.Casetype = iCaseType
        DocumentChecklistOptional.Casetype = iCaseType
        DocumentChecklistMandatory.cssClassGrid = "smallfont"
        DocumentChecklistOptional.cssClassGrid = "smallfont"
    End Sub

    ''' <summary>
    ''' Downloads the attachments of one checklist row. Case type comes from the appendix found by
    ''' message id, and the row id is taken from hidden fields set by the client.
    ''' </summary>
    Private Sub DocAttachedxyz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocAttachedxyz.Click
        Dim objDocCheckList As New DocumentChecklist
        objDocCheckList.ProposalId = Val(Me.hidePropopsalID.Text)
        objDocCheckList.DocAttachRowID = Me.hidDocAttachRowID.Text
        Dim objAppendix As New ProposalAppendixA
        objAppendix.getTMCProposalAppendixA(2, Me.MessageId)
        DocumentChecklistMandatory.Casetype = objAppendix.CaseType
        DocumentChecklistMandatory.DocAttachRowID = Me.hidDocAttachRowID.Text
        DocumentChecklistOptional.Casetype = objAppendix.CaseType
        DocumentChecklistOptional.DocAttachRowID = Me.hidDocAttachRowID.Text
        DocumentChecklistOptional.PassAllparameter = False

        ' "1" selects the mandatory list; any other value selects the optional list.
        If Me.hidFindDocIsMorO.Text = 1 Then
            DocumentChecklistMandatory.DownloadAttachedFiles()
        Else
            DocumentChecklistOptional.DownloadAttachedFiles()
        End If
    End Sub

    ''' <summary>
    ''' Save sequence. Load the appendix by proposal id, retag its document with source class 5 and
    ''' the architect as source, and update the current designation. Then add the new attachments,
    ''' build the folder path, set the drawing state, save both checklists and redirect.
    ''' </summary>
    Private Sub saveOldStructure()
        Dim objPAAFile As New ProposalAppendixA
        Dim objMsgAttach As New CSMsgFLow.VMsgDocument
        Dim arrlAttachment As New ArrayList
        Dim objAttachment As New CSMsgFLow.Attachment

        ' Selector 1 looks the appendix up by the proposal id saved in the hidden field during the
        ' first load.
        objPAAFile.getTMCProposalAppendixA(1, hidProposalId.Value)
        objMsgAttach = objMsgAttach.GetDocumentById(objPAAFile.DocID, 0)
        objMsgAttach.MsgSrcClsId = 5
        objMsgAttach.MsgSrcId = objPAAFile.ArchitectID
        ' The document is updated once here with the new source fields; SaveAttachment updates it
        ' again after adding attachments.
        objMsgAttach.MessageManagementChanged = True
        objMsgAttach.Update()

        Dim objmsg As New CSMsgFLow.Message
        objmsg.CurrentDesignationID = iDesignationID
        objmsg.UpdateCurrentDesignationID(objPAAFile.DocID)
        objmsg = Nothing

        objMsgAttach.MsgSrcClsId = 5
        SaveAttachment(objAttachment, objMsgAttach, arrlAttachment)
        BPAMSCommon.CreateFolderPath(objPAAFile.DocID, objPAAFile.FolderName)
        Dim ObjbpamsCommon As New BPAMSCommon
        ObjbpamsCommon.setDWG(MessageId, Me.Page, -1)
        ObjbpamsCommon = Nothing

        savedocumentlist(hidProposalId.Value)

        Dim strRedirectPage As String
        Dim strMessage As String
        ' Creation reports the VP number, or the temporary number when the VP number is blank.
        If caseTrack = 1 Then
            If Trim(objPAAFile.VPNo) <> "" Then
                strMessage = "Proposal with File Number: " & objPAAFile.VPNo & " is Created."
            Else
                strMessage = "Proposal with File Number: " & objPAAFile.TempNo & " is Created."
            End If
            strRedirectPage = BPAMSCommon.getClientPath("AddProposal.aspx", 5, 0)

            If strRedirectPage <> "" Then
                ' The appended 1 is expected to complete a path ending in "mode=", as in the
                ' fallback below.
                Response.Redirect(strRedirectPage & 1 & "&error=" & strMessage)
            Else
                Response.Redirect("Proposals/ListProposal.aspx?mode=1" & "&error=" & strMessage)
            End If

        Else
            strMessage = "Proposal Updated."
            Dim strRedirect As String
            strRedirect = hidCleintPath.Text
            ' Goes back to the view page with the document id and the flow id, so the same
            ' proposal reopens.
            Response.Redirect(strRedirect & 1 & "&sError=" & strMessage & "&iID=" & objPAAFile.DocID & "&FlowId=" & FlowId)
        End If

    End Sub
    ''' <summary>
    ''' The only entry point to the save sequence.
    ''' </summary>
    Protected Sub save_Click(ByVal sender As Object, ByVal e As EventArgs)
        saveOldStructure()
    End Sub
    ' To save attachment details 
    Private Sub SaveAttachment(ByVal objAttachment As CSMsgFLow.Attachment, ByVal objMsgDocument As CSMsgFLow.VMsgDocument, ByVal ArrMsgAttachList As ArrayList)

        Dim iCounter As Integer
        Dim iLastAttachOrder As Integer

        ' Creation numbers from 0; an update continues from the document's last order. With
        ' LastAttachOrder 3 and two new files, the orders are 4 and 5 and LastAttachOrder becomes
        ' 5.
        iLastAttachOrder = If(caseTrack = 1, 0, objMsgDocument.LastAttachOrder)
        Dim arrNames() As String
        Dim arrPaths() As String
        Dim arrAttachId() As String
        arrNames = Split(hidAllName.Text, "$$$")
        arrPaths = Split(hidAllPath.Text, "$$$")
        arrAttachId = Split(hidAttachId.Value, "$$$")
        ' Split always returns at least one element, so nothing is saved only when the name and
        ' path counts differ.
        If arrNames.Length > 0 And arrPaths.Length > 0 Then
            If arrNames.Length = arrPaths.Length Then
                For iCounter = 0 To arrNames.Length - 1
                    ' Entries of two characters or fewer are skipped, and so are paths with a ".."
                    ' segment. After slashes are normalized and the path is wrapped, "a/../b"
                    ' becomes "\a\..\b\" and is skipped.
                    If arrNames(iCounter).ToString.Length > 2 And arrPaths(iCounter).ToString.Length > 2 And Not ("\" & arrPaths(iCounter).Replace("/", "\") & "\").Contains("\..\") Then
                        If arrAttachId(iCounter).ToString.Trim = "0" Then 'New attachments 
                            objAttachment = New CSMsgFLow.Attachment
                            objAttachment.AttachedFileName = arrNames(iCounter)
                            objAttachment.Attachment = arrPaths(iCounter)
                            objAttachment.AttachedBy = CLng(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.SessionID))
                            objAttachment.AttachedOn = Now()
                            Dim objInfoFile As New FileInfo(arrNames(iCounter))
                            ' The extension is taken from the display name, not from the stored
                            ' path.
                            objAttachment.Extension = objInfoFile.Extension
                            objAttachment.AttachOrder = iLastAttachOrder + 1
                            iLastAttachOrder = iLastAttachOrder + 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = iLastAttachOrder
                objMsgDocument.Update()
            End If
        End If
    End Sub

#Region "Save Document Select list"
    ''' <summary>
    ''' Both checklists get the same proposal and case type before saving, mandatory first. A
    ''' non-numeric txtCaseType throws at the CInt before anything is saved.
    ''' </summary>
    Private Sub savedocumentlist(ByVal PropId As Integer)
        DocumentChecklistMandatory.ProposalId = PropId
        DocumentChecklistMandatory.Casetype = Val(CInt(txtCaseType.Text))
        DocumentChecklistMandatory.PassAllparameter = False
        DocumentChecklistOptional.Casetype = Val(CInt(txtCaseType.Text))
        DocumentChecklistOptional.PassAllparameter = False
        DocumentChecklistOptional.ProposalId = PropId
        DocumentChecklistMandatory.saveDocumentList()
        DocumentChecklistOptional.saveDocumentList()
    End Sub
#End Region
End Class
