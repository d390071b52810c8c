Imports System.Data.SqlClient
Imports System.IO
Imports System.Transactions
Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports RALNETEC.BPAMS
Imports CSMsgFLow
Imports System.Web.HttpContext

''' <summary>
''' Drives a proposal progress page for two flows chosen by the iVal query value: 1 creates a
''' proposal and any other value updates one. Each request reads the query string, session and
''' configuration to set toolbar icons, tab skins, the error label and hidden fields that hold
''' client URLs. The first load also finds the project by message id, puts its proposal id in
''' hidProposalId and fills the mandatory and optional document checklist controls. Postback
''' handlers then stream drawings or documents to the browser, or pass downloads to the checklist
''' controls. The save handler updates the message document and checklists and then redirects,
''' reading hidProposalId, hidiVal and hidCleintPath from the first load.
''' </summary>
Public Class CreateProposalProgress
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Set on every load: the designation that matches the ArchitectID config value forces
    ''' department 1; other designations use the session department.
    ''' </summary>
    Dim iDepartmentID As Integer
    Dim iDesignationID As Integer
    ''' <summary>
    ''' Set to 100 on every load, because fields do not survive a postback; it is passed as Casetype
    ''' to both checklist controls.
    ''' </summary>
    Dim iDocumentProcessID As Integer
    Dim iCount As Integer
    ''' <summary>
    ''' The logged-in expert id from session; DocAttached_Click uses it to look up the expert's name
    ''' for the download folder.
    ''' </summary>
    Dim iSessionID As Long


    ''' <summary>
    ''' Query values go through an implicit Integer conversion: a missing key gives 0 and a
    ''' non-numeric value throws.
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
    ''' Raw query text, which Page_Load HTML-encodes before showing it.
    ''' </summary>
    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property
    ''' <summary>
    ''' Uses Val, so bad input does not throw: "3abc" gives 3 and "abc" gives 0.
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

    Public ReadOnly Property sHideShowTab() As String
        Get
            Return Request.QueryString("sHideShowTab")
        End Get
    End Property


    ''' <summary>
    ''' Both controls are configured the same way; only hidFindDocIsMorO decides which one serves a
    ''' download.
    ''' </summary>
    Protected WithEvents DocumentChecklistMandatory As Global.BPAMS.Common.DocumentChecklist
    Protected WithEvents DocumentChecklistOptional As Global.BPAMS.Common.DocumentChecklist

    ''' <summary>
    ''' The steps before the IsPostBack check run on every request so postback handlers see the same
    ''' fields; data lookups run only on the first load, and any exception text goes to lblerror.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


        Try
            Config.IniPage(Me.Page, "")
            SeTb1.ImagePath = seConfigBPAMS.Config_Session.ImagePath() & "/icons"
            seTB2.ImagePath = seConfigBPAMS.Config_Session.ImagePath() & "/icons"
            hidOrgShortName.Value = Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName)

            Dim sSkinName As String = seConfigBPAMS.Config_Session.GetConfigValue("SkinNameCreateProposal")
            Dim sSkinImagePath As String = seConfigBPAMS.Config_Session.GetConfigValue("SkinImagePathCreateProposal")
            ' VB Trim turns Nothing into "", so a missing skin setting keeps the control's default
            ' skin.
            If Not Trim(sSkinName) = "" Then
                RadTabStrip1.Skin = sSkinName
            End If

            If Not Trim(sSkinImagePath) = "" Then
                RadTabStrip1.SkinsPath = sSkinImagePath
            End If


            If Not Trim(sError) = "" Then
                lblerror.Text = Server.HtmlEncode(sError)
            Else
                lblerror.Text = ""
            End If

            ' Only the create flow leaves out message details: iVal=2, iId=45, mode=1, FlowId=3,
            ' iMsgSubTypeID=7 appends "?iVal=2&iId=45&mode=1&FlowId=3&iMsgSubTypeID=7".
            hidCleintProposalPath.Value = BPAMSCommon.getClientPath("Progress", 25, 1) 'Here ,25 is BMG

            If iVal = 1 Then
                hidCleintProposalPath.Value = hidCleintProposalPath.Value & "?iVal=" & iVal & "&iMsgSubTypeID=" & iMsgSubTypeID
            Else
                hidCleintProposalPath.Value = hidCleintProposalPath.Value & "?iVal=" & iVal & "&iId=" & MessageId & "&mode=" & Mode & "&FlowId=" & FlowId & "&iMsgSubTypeID=" & iMsgSubTypeID

            End If
            iDocumentProcessID = 100
            ' Kept in a hidden field so saveAll can pick its success path after a postback.
            hidiVal.Value = iVal
            Dim objval As New HRMS.Expert

            hidTodaydate.Value = fnCommon.convertdate(Today.Date)

            iDesignationID = seConfigBPAMS.Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID)
            hidDesgId.Value = iDesignationID
            ' Val turns a missing or non-numeric ArchitectID setting into 0, which is then
            ' compared with the session designation.
            If iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) Then
                iDepartmentID = 1
            Else
                iDepartmentID = seConfigBPAMS.Config_Session.SessionValue(Config_Session.enConfigKeys.DepartmentId)
            End If

            iSessionID = seConfigBPAMS.Config_Session.SessionValue(Config_Session.enConfigKeys.ExpertID)

            If Not IsPostBack Then
                Dim sMultipleAttachFiles = seConfigBPAMS.Config_Session.GetConfigValue("MultipleAttachFiles")
                ' The flag is only ever set to True, and the match ignores case and spaces; any
                ' other value leaves the controls' default.
                If Not sMultipleAttachFiles = Nothing Then
                    If sMultipleAttachFiles.Trim.ToLower = "true" Then
                        DocumentChecklistMandatory.bMultipleAttachFiles = True
                        DocumentChecklistOptional.bMultipleAttachFiles = True
                    End If
                End If

                ' Mode 1 marks the architect as valid for client script; any other mode marks them
                ' invalid.
                If Mode = 1 Then
                    hidIsArchitectValid.Value = True
                Else
                    hidIsArchitectValid.Value = False
                End If

                Dim Seconfig As New fnCommon
                Dim objBPProposal As New B_ProjectDetails
                ' Looks the project up by the query message id; a ProposalId above 0 means a match
                ' was found.
                objBPProposal.GetDetailById(B_ProjectDetails.enGetByID.MessageID, MessageId, "TCDataSource")

                If Not objBPProposal Is Nothing Then
                    If objBPProposal.ProposalId > 0 Then
                        Dim objBPProposalStatus As New BP_Proposal_Status
                        objBPProposalStatus.GetByProcessID(objBPProposal.ProposalId, "TCDataSource")

                        If Not objBPProposalStatus Is Nothing Then
                            hidDwgStatus.Value = objBPProposalStatus.DwgSubStatus
                        End If

                        ' The proposal id sits in session only while this first-load block runs;
                        ' it is reset to an empty string at the end of the block.
                        seConfigBPAMS.Config_Session.SessionValue(Config_Session.enConfigKeys.ProposalId) = objBPProposal.ProposalId
                        hidProposalId.Value = objBPProposal.ProposalId
                    End If
                End If

                Dim indempId As Long
                If iDesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) Then
                    If iVal = 1 Then
                        indempId = iSessionID
                    ElseIf iVal = 2 Then
                        indempId = objBPProposal.ApplicantId
                    End If
                End If


                ' For the GIFT organisation, Tab4 is hidden and the checklists are not filled at
                ' all.
                If hidOrgShortName.Value = "GIFT" Then
                    Tab4.Visible = False
                End If

                If Not hidOrgShortName.Value = "GIFT" Then
                    ' The update flow passes the project's case type and limits visible columns;
                    ' the create flow passes 1 and disables column 9. fillDocumentCheck takes
                    ' Casetype from iDocumentProcessID in both cases.
                    If iVal = 2 Then
                        fillDocumentCheck(hidProposalId.Value, objBPProposal.CaseType)
                        DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,8,9,10"
                        DocumentChecklistOptional.VisibleColumn = "0,1,2,3,8,9,10"
                    Else
                        fillDocumentCheck(hidProposalId.Value, 1)
                        DocumentChecklistMandatory.DisableColumn = "9"
                        DocumentChecklistOptional.DisableColumn = "9"
                    End If
                End If
                SetToolbarOptionsAccToDesig()

                getIframeSrc()
                ' The view-page URL carries the drawing status read above; saveAll redirects to it
                ' after an update.
                hidCleintPath.Value = "ViewProposalProgress.aspx?mode=" & Mode & "&iID=" & MessageId & "&FlowId=" & FlowId & "&DrawingState=" & hidDwgStatus.Value & "&iBack=0&ManDoc=Yes&OptDoc=Yes&AllDoc=No"
                seConfigBPAMS.Config_Session.SessionValue(Config_Session.enConfigKeys.ProposalId) = ""
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Chooses toolbar items by iVal rather than by designation: create shows the first SeTb1 item
    ''' and hides the second SeTb1 and seTB2 items; update shows both SeTb1 items; other values keep
    ''' the defaults.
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

    'Code for DisplayDocuments
    '-------------------------------------------------------------------------------
    Private Sub getIframeSrc()

    End Sub

    ''' <summary>
    ''' Points the attachment iframe at AttachFile.aspx with the message id and attachment count;
    ''' the old src is removed first, and an iVal other than 1 or 2 leaves the iframe with no src.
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
    '---------------------------------------------------------------------------------

    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Streams one approved drawing of this message: hidFileNo picks a zero-based row from
        ' GetApprovedDrawing, and the stored path is mapped into the proposal folder under the
        ' upload root.
        Dim Message As New CSMsgFLow.VMsgDocument
        Dim ObjProposal As New B_ProjectDetails
        ObjProposal.GetDetailById(B_ProjectDetails.enGetByID.MessageID, MessageId, "TCDataSource")
        Dim dtDrawing As New DataTable
        Dim i As Integer
        Dim strProposalFolder As String
        If Not ObjProposal Is Nothing Then
            ' Folder relative to the upload root, for example FolderPath "P1" gives "Proposal\P1".
            strProposalFolder = "Proposal\" & ObjProposal.FolderPath
        End If
        ObjProposal = Nothing
        dtDrawing = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, "").Tables(0)
        Dim strSourceAttachment As String
        Dim strTempFilePath As String
        Dim strShortFilePath As String
        Dim strFilePath As String
        If dtDrawing.Rows.Count > 0 Then
            ' hidFileNo must be a valid row index; an out-of-range value throws, and this handler
            ' has no catch.
            i = hidFileNo.Value
            strSourceAttachment = dtDrawing.Rows(i)("Attachment")
        End If

        Dim strPhysicalFilePath As String = Config_Session.UploadedFilePhysicalPath

        ' A stored path without "\Doc\DocDepo\" gives one element and ends in the error label;
        ' "X\Doc\DocDepo\a\b.pdf" gives the short path "a\b.pdf".
        Dim strArrFilePath() As String = Split(strSourceAttachment, "\Doc\DocDepo\")

        If strArrFilePath.Length > 1 Then
            strShortFilePath = strArrFilePath(1)
            strTempFilePath = strProposalFolder & "\" & strShortFilePath
            Dim strFilePath1 As String = strPhysicalFilePath & strProposalFolder & "\Drawings\" & strShortFilePath

            strFilePath = strPhysicalFilePath & strTempFilePath
            ' Candidates in order: the proposal folder plus AttachedFileName, the proposal folder
            ' plus the short path, its Drawings subfolder plus the short path, and finally the
            ' root plus the stored path. With root "D:\Up\", the second candidate is
            ' "D:\Up\Proposal\P1\a\b.pdf".
            Dim strXmlFileShortPath As String = strFilePath

            'check for xml file in path
            If File.Exists(strPhysicalFilePath & strProposalFolder & "\" & dtDrawing.Rows(i)("AttachedFileName")) Then
                strXmlFileShortPath = strPhysicalFilePath & strProposalFolder & "\" & dtDrawing.Rows(i)("AttachedFileName")
            ElseIf File.Exists(strFilePath) Then
                strXmlFileShortPath = strFilePath
            ElseIf File.Exists(strFilePath1) Then
                strXmlFileShortPath = strPhysicalFilePath & strProposalFolder & "\Drawings\" & strShortFilePath
            Else
                strXmlFileShortPath = strPhysicalFilePath & dtDrawing.Rows(i)("Attachment")
            End If

            Dim fi As New IO.FileInfo(strXmlFileShortPath)
            ' The browser sees the stored AttachedFileName, not the name of the file on disk.
            Dim Att As Object = dtDrawing.Rows(i)("AttachedFileName")
            If fi.Exists Then
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" + Att)
                Response.AddHeader("Content-Length", fi.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(fi.FullName)
                ' Response.End stops the request, so nothing after this line runs on success.
                Response.End()
            Else
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If
        Message = Nothing
        ObjProposal = Nothing

    End Sub

    ''' <summary>
    ''' Downloads the document whose path relative to the upload root is in hidDocAttachFilePath,
    ''' using the COM FileSystemObject for the existence checks and copies.
    ''' </summary>
    Protected Sub DocAttached_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim seconfig As New fnCommon
        Dim lstrFullPathFileName As String
        Dim objval As New HRMS.Expert
        Dim objFSO = CreateObject("Scripting.FileSystemObject")
        Dim objMsg1 As New CSMsgFLow.VMsgDocument
        Dim iList As New ArrayList

        objMsg1 = objMsg1.GetDocumentById(MessageId, 0)

        objval = objval.GetExpertByID(iSessionID, "DataSource")

        Dim lsrtDesti1 As String = "Doc\DocDepo"

        Dim strFilePath As String
        Dim lstrShortFile As String
        Dim strShortFilePath As String
        Dim strFilename As String

        Dim FPath As String
        Dim strValue As String
        Dim MessageString As String

        ' "$" is removed from the expert's name because the name becomes a folder under DownLoad.
        Dim strLoggedInPerson As String = Replace(objval.Name, "$", "")
        Dim strPhysicalFilePath As String = Config_Session.UploadedFilePhysicalPath
        Dim FilePath As Object
        Dim dblFileSize As Double
        strShortFilePath = hidDocAttachFilePath.Value
        strFilePath = strPhysicalFilePath & strShortFilePath
        If objFSO.FileExists(strFilePath) Then
            FilePath = objFSO.GetFile(strFilePath)
            dblFileSize = FilePath.Size
            If dblFileSize > 0 Then
                If Not strLoggedInPerson = "" Then
                    ' The user's download folder is deleted with its contents and then recreated,
                    ' so it holds only the latest copy.
                    If objFSO.FolderExists(strPhysicalFilePath & "DownLoad\" & strLoggedInPerson) Then
                        objFSO.DeleteFolder((strPhysicalFilePath & "DownLoad\" & strLoggedInPerson), True)
                    End If

                    FPath = strPhysicalFilePath & "DownLoad\" & strLoggedInPerson
                    objFSO.CreateFolder(FPath)

                    ' InStr is 1-based: for "docs\12_plan.pdf" it returns 8, and Mid from 9 gives
                    ' "plan.pdf"; with no underscore, no copy is made.
                    strValue = InStr(1, strShortFilePath, "_")
                    If strValue > 0 Then
                        lstrShortFile = Mid(strShortFilePath, strValue + 1)
                        strFilename = strPhysicalFilePath & "DownLoad\" & strLoggedInPerson & "\" & lstrShortFile
                        objFSO.CopyFile(strFilePath, strFilename)
                    End If
                Else
                    objFSO.CopyFile(strFilePath, strFilename)
                End If
            Else
                ' An empty file closes the window with a message through fnCommon.CloseWindow.
                MessageString = "File Does not Exit!"
                seconfig.CloseWindow(Me.Page, MessageString)
            End If


        End If

        ' Streams the source file under its own name, not the copy made in the download folder.
        lstrFullPathFileName = strFilePath
        Dim f1 As New IO.FileInfo(lstrFullPathFileName)

        If f1.Exists Then
            Response.Clear()
            Response.AddHeader("Content-Disposition", "attachment; filename=" & f1.Name)
            Response.AddHeader("Content-Length", f1.Length.ToString())
            Response.ContentType = "application/octet-stream"
            Response.WriteFile(f1.FullName)
            Response.End()
        Else
            lblerror.Text = "File Does not Exit!"
        End If
        objval = Nothing

    End Sub

    ''' <summary>
    ''' Val turns an empty proposal id into 0; the font size applies only when configured, and both
    ''' controls get the same Casetype and grid CSS.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String)

        DocumentChecklistMandatory.ProposalId = Val(iProposalId)
        DocumentChecklistOptional.ProposalId = Val(iProposalId)
        Dim FontSize As String = seConfigBPAMS.Config_Session.GetConfigValue("DocumentFont_Size").Trim
        If Not FontSize = "" Then
            DocumentChecklistMandatory.DocNameFont_Size = FontSize
            DocumentChecklistOptional.DocNameFont_Size = FontSize
        End If
        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.cssClassGrid = "smallfont"
        DocumentChecklistOptional.cssClassGrid = "smallfont"

    End Sub

    ''' <summary>
    ''' Hands the download to one checklist control: hidFindDocIsMorO = 1 picks the mandatory list,
    ''' any other value the optional list; both get the row id from hidDocAttachRowID.
    ''' </summary>
    Private Sub DocAttachedxyz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedxyz.Click
        Dim manwfdoccheck As New DocumentChecklist
        manwfdoccheck.ProposalId = Val(hidProposalId.Value)
        manwfdoccheck.DocAttachRowID = hidDocAttachRowID.Value

        Dim objPropDetails As New B_ProjectDetails
        objPropDetails.GetDetailById(B_ProjectDetails.enGetByID.MessageID, MessageId, "TCDataSource")

        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.DocAttachRowID = hidDocAttachRowID.Value
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistOptional.DocAttachRowID = hidDocAttachRowID.Value
        DocumentChecklistOptional.PassAllparameter = False
        If hidFindDocIsMorO.Value = 1 Then
            DocumentChecklistMandatory.DownloadAttachedFiles()
        Else
            DocumentChecklistOptional.DownloadAttachedFiles()
        End If

    End Sub

    '-------------------------------------------------------------------------------
    Private Sub saveAll()


        ' Save order: load the project by hidProposalId, load its message document by DocId, mark
        ' that document as from Intranet with the current expert as source, set the message's
        ' current designation, create the folder path, save both checklists, then redirect or show
        ' a message.
        Dim objProposal As New B_ProjectDetails
        Dim objMsgDocument As New CSMsgFLow.VMsgDocument
        Dim ArrMsgEmpList As New ArrayList
        Dim objAttachment As New CSMsgFLow.Attachment

        objProposal.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, hidProposalId.Value, "TCDataSource")
        objMsgDocument = objMsgDocument.GetDocumentById(objProposal.DocId, 0)

        objMsgDocument.MsgSrcClsId = CSMsgFLow.Message.enMsg_Source.Intranet
        objMsgDocument.MsgSrcId = Config_Session.SessionValue(Config_Session.enConfigKeys.ExpertID)
        objMsgDocument.MessageManagementChanged = True
        objMsgDocument.Update()

        ' A temporary Message is created only to write the current designation for the proposal's
        ' document id.
        Dim objMgsTmp As New CSMsgFLow.Message()
        objMgsTmp.CurrentDesignationID = iDesignationID
        objMgsTmp.UpdateCurrentDesignationID(objProposal.DocId)
        objMgsTmp = Nothing

        objMsgDocument.MsgSrcClsId = CSMsgFLow.Message.enMsg_Source.Intranet

        'Generate Folder Path for Proposal
        BPAMSCommon.CreateFolderPath(objProposal.DocId, objProposal.FolderPath)
        savedocumentlist(hidProposalId.Value)

        'Redirect with success/error message
        Dim message As String
        ' The create message uses FileNo and falls back to TempNo when FileNo is blank: TempNo
        ' "T-9" gives "Proposal with File Number: T-9 is Created."
        If Val(hidiVal.Value) = 1 Then
            If Not Trim(objProposal.FileNo) = "" Then
                message = "Proposal with File Number: " & objProposal.FileNo & " is Created."
            Else
                message = "Proposal with File Number: " & objProposal.TempNo & " is Created."
            End If
            ' Housing cases stay on the page and show the message in a client confirm script;
            ' other case types go to the Plinth path with the message in its error parameter.
            Dim sScriptnew As String = BPAMSCommon.getClientPath("Plinth", 18, 0) & 1 & "&error=" & message
            If txtCaseType.Value <> clsEnums.enCaseType.Houseing Then
                Response.Redirect(sScriptnew)
            Else
                RadAjaxManager1.ResponseScripts.Add("javascript:ConfirmMsg('" & message & "');")
            End If
        Else
            ' Update goes back to the view page built on first load, for example
            ' "...&AllDoc=No&sError=Proposal Updated."
            message = "Proposal Updated."
            Response.Redirect(hidCleintPath.Value & "&sError=" & message)
        End If
    End Sub

    ''' <summary>
    ''' Any exception from saving shows its message in lblerror.
    ''' </summary>
    Protected Sub save_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            saveAll()
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Reads three "$$$"-separated hidden lists of names, paths and ids in parallel; entries whose
    ''' name and path are longer than 2 characters and whose id is "0" become new attachments.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As CSMsgFLow.Attachment, ByVal objMsgDocument As CSMsgFLow.VMsgDocument, ByVal ArrMsgAttachList As ArrayList)
        Dim iAttachOrder As Integer
        Dim i As Integer
        If iVal = 1 Then
            iAttachOrder = 0
        Else
            ' Numbering continues after the document's last order: LastAttachOrder 4 plus two new
            ' files gives orders 5 and 6 and stores 6.
            iAttachOrder = objMsgDocument.LastAttachOrder
        End If
        Dim strAttacmentNames() As String
        Dim strAttacmentPaths() As String
        Dim strAllAttachIds() As String

        strAttacmentNames = Split(hidAllName.Value, "$$$")
        strAttacmentPaths = Split(hidAllPath.Value, "$$$")
        strAllAttachIds = Split(hidAttachId.Value, "$$$")

        If strAttacmentNames.Length > 0 And strAttacmentPaths.Length > 0 Then
            If strAttacmentNames.Length = strAttacmentPaths.Length Then

                For i = 0 To strAttacmentNames.Length - 1
                    If strAttacmentNames(i).ToString.Length > 2 And strAttacmentPaths(i).ToString.Length > 2 Then
                        If strAllAttachIds(i).ToString.Trim = "0" Then
                            'Save Attachments
                            objAttachment = New CSMsgFLow.Attachment
                            objAttachment.AttachedFileName = strAttacmentNames(i)
                            objAttachment.Attachment = strAttacmentPaths(i)
                            objAttachment.AttachedBy = Config_Session.SessionValue(Config_Session.enConfigKeys.ExpertID)
                            objAttachment.AttachedOn = Now()

                            ' Extension comes from the file name, for example ".pdf" for
                            ' "plan.pdf".
                            Dim fi As New IO.FileInfo(strAttacmentNames(i))
                            objAttachment.Extension = fi.Extension
                            objAttachment.AttachOrder = iAttachOrder + 1
                            iAttachOrder = iAttachOrder + 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next
                ' The document's attachments become the passed-in list plus the new entries, and
                ' Update saves them.
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = iAttachOrder
                objMsgDocument.Update()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives both checklist controls the same proposal id and process case type, with
    ''' PassAllparameter off, then saves the mandatory list before the optional one.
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
