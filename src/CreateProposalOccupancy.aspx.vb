Imports BPAMS.Common.BPAMSCommon
Imports System.Web.Mail
Imports System.Drawing
Imports System.IO
Imports CSMsgFLow.Configuration
Imports CSMsgFLow
Imports RALNETEC.Caching
Imports Telerik.WebControls
Imports RALNETEC.BPAMS
Imports CSWorkFlow.Configuration
Imports CSWorkFlow
Imports seConfigBPAMS
Imports seConfigBPAMS.Web


Partial Public Class CreateProposalOccupancy
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Set on every request in Page_Load: it is 1 when the signed-in designation matches any of the
    ''' ArchitectID, LicenseEngineer or StructuralEngineerID config values, and otherwise it is the
    ''' department stored in the session.
    ''' </summary>
    Dim iDepartmentID As Integer
    Dim iDesignationID As Integer
    ''' <summary>
    ''' Page_Load assigns 200 on every request, postbacks included, so the click handlers and
    ''' savedocumentlist also pass 200 to the checklists as their Casetype.
    ''' </summary>
    Dim iDocumentProcessID As Integer
    Dim iCount As Integer
    ''' <summary>
    ''' Holds the application session value that identifies the signed-in person. It is used as the
    ''' owner on creation and to look up that person when building the download folder.
    ''' </summary>
    Dim iSessionID As Long


#Region " Public Properties "

    ''' <summary>
    ''' The page branches on the values 1 and 2. CInt gives 0 when the parameter is absent and
    ''' throws InvalidCastException for non-numeric text, which Page_Load's catch then shows in
    ''' lblerror.
    ''' </summary>
    Public ReadOnly Property iVal() As Integer
        Get
            Return CInt(Request.QueryString("iVal"))
        End Get
    End Property

    Public ReadOnly Property MessageId() As Integer
        Get
            Return CInt(Request.QueryString("iId"))
        End Get
    End Property

    Public ReadOnly Property FlowId() As Integer
        Get
            Return CInt(Request.QueryString("FlowId"))
        End Get
    End Property

    Public ReadOnly Property Mode() As Integer
        Get
            Return CInt(Request.QueryString("mode"))
        End Get
    End Property

    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property

    ''' <summary>
    ''' Uses Val instead of CInt, so a missing or non-numeric parameter gives 0 rather than an
    ''' exception. Val also keeps a leading number, so "12abc" becomes 12.
    ''' </summary>
    Public ReadOnly Property iAttachCount() As Integer
        Get
            Return Val(Request.QueryString("iAttachCount"))
        End Get
    End Property

    Public ReadOnly Property iMsgSubTypeID() As Integer
        Get
            Return CInt(Request.QueryString("iMsgSubTypeID"))
        End Get
    End Property

    ''' <summary>
    ''' Defaults to "Yes" when the parameter is absent. Page_Load hides the mandatory panel only
    ''' when the value equals "no", ignoring case and surrounding spaces, and forwards the value in
    ''' hidCleintPath.
    ''' </summary>
    Public ReadOnly Property ManDoc() As String
        Get
            If Request.QueryString("ManDoc") Is Nothing Then
                Return "Yes"
            Else
                Return Request.QueryString("ManDoc")
            End If
        End Get
    End Property

    Public ReadOnly Property OptDoc() As String
        Get
            If Request.QueryString("OptDoc") Is Nothing Then
                Return "Yes"
            Else
                Return Request.QueryString("OptDoc")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike ManDoc and OptDoc, this defaults to "No". The page only forwards it in the view URL.
    ''' </summary>
    Public ReadOnly Property AllDoc() As String
        Get
            If Request.QueryString("AllDoc") Is Nothing Then
                Return "No"
            Else
                Return Request.QueryString("AllDoc")
            End If
        End Get
    End Property
#End Region

#Region " Page load "
    Protected WithEvents DocumentChecklistMandatory As DocumentChecklist

    Protected WithEvents DocumentChecklistOptional As DocumentChecklist

    ''' <summary>
    ''' Runs on every request. The fields and hidden values set before the IsPostBack check must be
    ''' filled before any click handler runs, because those handlers read them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Config.IniPage(Me.Page)
            SeTb1.ImagePath = Config_Session.ImagePath() & "/icons"
            seTB2.ImagePath = Config_Session.ImagePath() & "/icons"
            Dim SkinName As String = Config_Session.GetConfigValue("SkinNameCreateProposal")
            Dim SkinImagePath As String = Config_Session.GetConfigValue("SkinImagePathCreateProposal")
            If Not (Trim(SkinName) = "") Then RadTabStrip1.Skin = SkinName
            If Not (Trim(SkinImagePath) = "") Then RadTabStrip1.SkinsPath = SkinImagePath
            ' The message arrives through the query string, for example from the redirect built in
            ' saveAll, so it is HTML-encoded before it is shown.
            If Not Trim(sError) = "" Then
                lblerror.Text = Server.HtmlEncode(sError)
            Else
                lblerror.Text = ""
            End If
            hidCleintProposalPath.Text = getClientPath("Occupancy", 21, 1)

            If iVal = 1 Then
                ' With iVal=2, MessageId=57, Mode=1, FlowId=3 and subtype 4, the else branch
                ' appends "?iVal=2&iId=57&mode=1&FlowId=3&iMsgSubTypeID=4". The iVal=1 branch
                ' carries only iVal and the subtype.
                hidCleintProposalPath.Text = hidCleintProposalPath.Text & "?iVal=" & iVal & "&iMsgSubTypeID=" & iMsgSubTypeID
            Else
                hidCleintProposalPath.Text = hidCleintProposalPath.Text & "?iVal=" & iVal & "&iId=" & MessageId & "&mode=" & Mode & "&FlowId=" & FlowId & "&iMsgSubTypeID=" & iMsgSubTypeID
            End If

            iDocumentProcessID = 200

            hidiVal.Value = iVal

            Dim PersonObj As New HRMS.Expert
            hidTodaydate.Text = fnCommon.convertdate(Today.Date)
            iDesignationID = Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID)
            hidDesgId.Value = iDesignationID
            hidOrgShortName.Text = Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationName)
            ' These three designations are treated as outside any department and are fixed to
            ' department 1. The same test is repeated below when choosing OwnerID.
            If iDesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Or iDesignationID = Val(Config_Session.GetConfigValue("LicenseEngineer")) Or iDesignationID = Val(Config_Session.GetConfigValue("StructuralEngineerID")) Then
                iDepartmentID = 1
            Else
                iDepartmentID = Config_Session.SessionValue(Config_Session.enConfigKeys.DepartmentID)
            End If
            iSessionID = Config_Session.SessionValue(Config_Session.enConfigKeys.AppSessionID)

            ' Everything below configures the controls once. On postbacks the controls keep their
            ' state, and only the per-request values above are recomputed.
            If Not IsPostBack Then
                Dim sMulAtt As String
                sMulAtt = Config_Session.GetConfigValue("MultipleAttachFiles")
                ' Multiple attachments are enabled only when the config value reads "true",
                ' ignoring case and surrounding spaces. Any other value leaves both checklists at
                ' their default.
                If sMulAtt <> Nothing Then
                    If sMulAtt.Trim().ToLower() = "true" Then
                        DocumentChecklistMandatory.bMultipleAttachFiles = True
                        DocumentChecklistOptional.bMultipleAttachFiles = True
                    End If
                End If

                ' The hidden field receives the text "True" when mode is 1 and "False" otherwise.
                If Mode = 1 Then
                    hidIsArchitectValid.Text = True

                Else
                    hidIsArchitectValid.Text = False

                End If

                Dim objCommon As New fnCommon
                Dim objProposal As New B_ProjectDetails

                ' The project is looked up by the message id from the query string. Its proposal
                ' status and proposal id are copied only when ProposalId is greater than zero, so
                ' hidProposalId and hidDwgStatus stay empty otherwise.
                objProposal.GetDetailById(B_ProjectDetails.enGetByID.MessageID, MessageId)

                If Not objProposal Is Nothing Then
                    If objProposal.ProposalId > 0 Then
                        Dim objProposalStatus As New BP_Proposal_Status
                        objProposalStatus.GetByProcessID(objProposal.ProposalId)
                        If Not objProposalStatus Is Nothing Then
                            hidDwgStatus.Value = objProposalStatus.DwgSubStatus
                        End If
                        ' The session value is set only for the rest of this first-load block and
                        ' is cleared again after hidCleintPath is built.
                        Config_Session.SessionValue(Config_Session.enConfigKeys.ApprovedDocumentID) = objProposal.ProposalId
                        hidProposalId.Value = objProposal.ProposalId
                    End If
                End If

                ' For the three matched designations, the owner is the current session id when
                ' iVal is 1 and the project's applicant when iVal is 2. For every other
                ' designation it stays 0.
                Dim OwnerID As Long
                If iDesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Or iDesignationID = Val(Config_Session.GetConfigValue("LicenseEngineer")) Or iDesignationID = Val(Config_Session.GetConfigValue("StructuralEngineerID")) Then
                    If iVal = 1 Then
                        OwnerID = iSessionID
                    ElseIf iVal = 2 Then
                        OwnerID = objProposal.ApplicantId
                    End If
                End If
                ' When iVal is 2, the proposal's case type is passed and only the listed columns
                ' are shown. Any other iVal passes 1 and disables column 9 in both lists.
                If iVal = 2 Then
                    fillDocumentCheck(hidProposalId.Value, objProposal.CaseType)
                    DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,8,9,10"
                    DocumentChecklistOptional.VisibleColumn = "0,1,2,3,8,9,10"

                Else
                    fillDocumentCheck(hidProposalId.Value, 1)
                    DocumentChecklistMandatory.DisableColumn = "9"
                    DocumentChecklistOptional.DisableColumn = "9"
                End If

                ' When the designation name is GIFT, the mandatory list is relabelled and the
                ' optional list is hidden entirely.
                If hidOrgShortName.Text = "GIFT" Then
                    DocumentChecklistMandatory.ListLabel = "Design Basis Report(DBR)"
                    DocumentChecklistOptional.Visible = False
                End If

                SetToolbarOptionsAccToDesig()
                getIframeSrc()

                ' Built after hidDwgStatus is filled so that DrawingState carries the proposal's
                ' drawing sub-status. saveAll appends "&sError=" to this URL when it redirects
                ' after an update.
                hidCleintPath.Text = "ViewProposalOccupancy.aspx?mode=" & Mode & "&iID=" & MessageId & "&FlowId=" & FlowId & "&DrawingState=" & hidDwgStatus.Value & "&iBack=0&ManDoc=" & ManDoc & "&OptDoc=" & OptDoc & "&AllDoc=" & AllDoc
                Config_Session.SessionValue(Config_Session.enConfigKeys.ApprovedDocumentID) = ""

                ' Both panel checks ignore case and surrounding spaces. Any value other than "no"
                ' leaves the panel visible.
                If ManDoc.Trim().ToLower() = "no" Then
                    pnlManDoc.Visible = False
                End If
                If OptDoc.Trim().ToLower() = "no" Then
                    pnlOptDoc.Visible = False
                End If
            End If
        Catch ex As Exception
            ' Any failure while loading shows only the exception message. Controls set before the
            ' failure keep their values.
            lblerror.Text = ex.Message
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Visibility depends only on iVal and on fixed item positions in the two toolbars. An iVal
    ''' other than 1 or 2 leaves the toolbars unchanged.
    ''' </summary>
    Public Function SetToolbarOptionsAccToDesig()
        If iVal = 1 Then
            SeTb1.Items(0).Visible = True
            SeTb1.Items(1).Visible = False

            seTB2.Items(1).Visible = False

        ElseIf iVal = 2 Then
            SeTb1.Items(0).Visible = True
            SeTb1.Items(1).Visible = False
        End If
    End Function

    Private Sub getIframeSrc()
    End Sub

    ''' <summary>
    ''' The Remove call is wrapped so that a failure there does not stop the new src from being set.
    ''' Both branches point the frame at the same URL, and any other iVal leaves the frame without a
    ''' src.
    ''' </summary>
    Private Sub fillAttachmentDetails()
        ' Attachment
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
    ''' Picks a row from the approved-drawing table using the zero-based index in hidFileNo. It then
    ''' tries several locations under the upload root and streams the first file that exists as a
    ''' download.
    ''' </summary>
    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opening of file in tif format
        Dim objMsgDocument As New VMsgDocument
        Dim objProposal As New B_ProjectDetails
        objProposal.GetDetailById(B_ProjectDetails.enGetByID.MessageID, MessageId, "TCDataSource")
        Dim iFolderPath As String
        If Not objProposal Is Nothing Then
            ' Stored files for a proposal live under "Proposal\" followed by the project's
            ' FolderPath, relative to the upload root.
            iFolderPath = "Proposal\" & objProposal.FolderPath
        End If
        objProposal = Nothing
        Dim dtApprovedDoc As New DataTable
        dtApprovedDoc = VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, "").Tables(0)

        Dim row As Integer

        Dim AttachedFile As String
        If dtApprovedDoc.Rows.Count > 0 Then
            row = CInt(hidFileNo.Value)
            AttachedFile = CStr(dtApprovedDoc.Rows(row)("Attachment"))
        End If
        Dim filepath As String
        filepath = Config_Session.UploadedFilePhysicalPath

        Dim SplitFilePath As String()
        ' Splits the stored path at the document depot marker. For "X\Doc\DocDepo\abc.tif",
        ' element 1 is "abc.tif". A path without the marker gives a single element, so the else
        ' branch reports that the file does not exist.
        SplitFilePath = Split(AttachedFile, "\Doc\DocDepo\")

        If SplitFilePath.Length > 1 Then
            Dim strDrawingFileName1 As String = SplitFilePath(1)

            Dim strDrawingFileName As String
            strDrawingFileName = iFolderPath & "\" & strDrawingFileName1

            Dim strDrawingFileName2 As String
            strDrawingFileName2 = filepath & iFolderPath & "\Drawings\" & strDrawingFileName1

            Dim strDrawingFileName3 As String
            strDrawingFileName3 = filepath & strDrawingFileName

            Dim strFilePath As String = strDrawingFileName3
            ' Candidates are tried in this order: the folder plus the stored file name, the folder
            ' plus the depot tail, the folder's Drawings subfolder plus the tail, and finally the
            ' raw Attachment value under the upload root. For folder P1 and tail abc.tif, the
            ' second candidate is root & "Proposal\P1\abc.tif".
            If System.IO.File.Exists(filepath & iFolderPath & "\" & dtApprovedDoc.Rows(row)("AttachedFileName")) Then
                strFilePath = filepath & iFolderPath & "\" & dtApprovedDoc.Rows(row)("AttachedFileName")

            ElseIf System.IO.File.Exists(strDrawingFileName3) = True Then
                strFilePath = strDrawingFileName3
            ElseIf System.IO.File.Exists(strDrawingFileName2) = True Then
                strFilePath = filepath & iFolderPath & "\Drawings\" & strDrawingFileName1
            Else
                strFilePath = filepath & dtApprovedDoc.Rows(row)("Attachment")
            End If

            Dim objFile As FileInfo = New FileInfo(strFilePath)

            Dim filename As Object = dtApprovedDoc.Rows(row)("AttachedFileName")
            If objFile.Exists Then

                ' Clearing the response first keeps page markup out of the file body. Response.End
                ' stops the request with a ThreadAbortException, so nothing after it runs on
                ' success.
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" + filename)

                ' Put the file length in bytes here 
                Response.AddHeader("Content-Length", objFile.Length.ToString())

                ' Nonstandard MIME type will cause download dialog to appear 
                Response.ContentType = "application/octet-stream"

                Response.WriteFile(objFile.FullName)
                Response.End()

            Else
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If
        objMsgDocument = Nothing
        objProposal = Nothing
    End Sub
    ''' <summary>
    ''' Resolves hidDocAttachFilePath under the upload root and, when the file is non-empty, copies
    ''' it into a per-person folder under DownLoad. The download that follows streams the source
    ''' path, not the copy.
    ''' </summary>
    Protected Sub DocAttached_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objcommon As New fnCommon
        Dim objPerson As New HRMS.Expert
        Dim FS As Object = CreateObject("Scripting.FileSystemObject")
        Dim objMsgDocument As New VMsgDocument
        Dim arlList As New ArrayList

        objMsgDocument = objMsgDocument.GetDocumentById(MessageId, 0)
        objPerson = objPerson.GetExpertByID(iSessionID, "DataSource")
        Dim strSDSFolder As String = "Doc\DocDepo"
        Dim strFileToCopy As String
        Dim objFileToCopy As Object
        Dim FileSize As Double
        Dim strRedirectPath As String
        Dim strDestinationFile As String
        Dim strFileName As String
        ' Dollar signs are stripped from the person's name because the name becomes a folder name.
        Dim strPersonName As String = Replace(objPerson.Name, "$", "")
        Dim strFilename1 As String

        Dim applicationPath As String = Config_Session.UploadedFilePhysicalPath
        strFilename1 = hidDocAttachFilePath.Text
        strFileToCopy = applicationPath & strFilename1
        If FS.FileExists(strFileToCopy) Then

            objFileToCopy = FS.GetFile(strFileToCopy)

            FileSize = objFileToCopy.Size
            If FileSize > 0 Then
                If strPersonName <> "" Then
                    ' Any existing folder for the person is deleted with its contents and then
                    ' recreated, so it holds only the most recent copy.
                    If FS.FolderExists(applicationPath & "DownLoad\" & strPersonName) Then
                        FS.DeleteFolder(applicationPath & "DownLoad\" & strPersonName, True)

                    End If
                    'folder name
                    strDestinationFile = applicationPath & "DownLoad\" & strPersonName
                    FS.CreateFolder(strDestinationFile)

                    ' InStr is 1-based, and Mid keeps the text after the first underscore. For
                    ' "12_plan.pdf", pos is 3 and the short name is "plan.pdf". A name without an
                    ' underscore is not copied into the folder.
                    Dim pos As String = InStr(1, strFilename1, "_")

                    If pos > 0 Then
                        Dim strShortFileName As String = Mid(strFilename1, pos + 1)
                        'destination of file
                        strFileName = applicationPath & "DownLoad\" & strPersonName & "\" & strShortFileName
                        FS.CopyFile(strFileToCopy, strFileName)
                    End If
                Else
                    FS.CopyFile(strFileToCopy, strFileName)
                End If


            Else
                strRedirectPath = "File Does not Exit!"
                objcommon.CloseWindow(Me.Page, strRedirectPath)
            End If
        End If
        Dim strfilenow As String
        strfilenow = strFileToCopy

        ' The existence check is repeated here because the branches above can finish without the
        ' file being present. A missing file ends with the message in lblerror instead of a
        ' download.
        Dim objFile As FileInfo = New FileInfo(strfilenow)

        If objFile.Exists Then

            Response.Clear()
            Response.AddHeader("Content-Disposition", "attachment; filename=" + objFile.Name)

            ' Put the file length in bytes here 
            Response.AddHeader("Content-Length", objFile.Length.ToString())

            ' Nonstandard MIME type will cause download dialog to appear 
            Response.ContentType = "application/octet-stream"

            Response.WriteFile(objFile.FullName)
            Response.End()

        Else

            lblerror.Text = "File Does not Exit!"

        End If

        objPerson = Nothing
    End Sub
    ''' <summary>
    ''' Both checklists receive the same proposal id and grid style, and both take their Casetype
    ''' from iDocumentProcessID. The font size is applied only when the config value is not blank.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String)

        DocumentChecklistMandatory.ProposalId = Val(iProposalId)
        DocumentChecklistOptional.ProposalId = Val(iProposalId)
        Dim sDocumentFont_Size As String = Config_Session.GetConfigValue("DocumentFont_Size").Trim()
        If sDocumentFont_Size <> "" Then
            DocumentChecklistMandatory.DocNameFont_Size = sDocumentFont_Size
            DocumentChecklistOptional.DocNameFont_Size = sDocumentFont_Size
        End If

        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistOptional.Casetype = iDocumentProcessID

        DocumentChecklistMandatory.cssClassGrid = "smallfont"
        DocumentChecklistOptional.cssClassGrid = "smallfont"
    End Sub
 
    ''' <summary>
    ''' Gives both checklists the current Casetype and the row chosen in hidDocAttachRowID, then
    ''' asks only one of them to download. A hidden flag equal to 1 selects the mandatory list, and
    ''' any other value selects the optional list.
    ''' </summary>
    Private Sub DocAttachedxyz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedxyz.Click
        Dim objChkList As New DocumentChecklist

        objChkList.ProposalId = Val(hidProposalId.Value)
        objChkList.DocAttachRowID = hidDocAttachRowID.Text

        Dim objProposal As New B_ProjectDetails
        objProposal.GetDetailById(B_ProjectDetails.enGetByID.MessageID, MessageId, "TCDataSource")

        DocumentChecklistMandatory.Casetype = iDocumentProcessID
        DocumentChecklistMandatory.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistOptional.Casetype = iDocumentProcessID
        DocumentChecklistOptional.DocAttachRowID = hidDocAttachRowID.Text

        DocumentChecklistOptional.PassAllparameter = False

        ' The text is compared numerically, so "1" and " 1 " both select the mandatory list.
        If hidFindDocIsMorO.Text = 1 Then
            DocumentChecklistMandatory.DownloadAttachedFiles()
        Else
            DocumentChecklistOptional.DownloadAttachedFiles()
        End If


    End Sub

    ''' <summary>
    ''' Runs a fixed sequence: load the proposal by hidProposalId, update its message document with
    ''' source class 5 and the session id, set the designation used for notifications, create the
    ''' folder path, save both checklists, and finally redirect or show a script message. The
    ''' redirect comes last because it ends the response.
    ''' </summary>
    Private Sub saveAll()
        Dim objProposal As New B_ProjectDetails
        Dim objMsgDocument As New VMsgDocument
        Dim arlList As New ArrayList
        Dim objAttachment As New Attachment
        Dim iattachOrder As Integer

        objProposal.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, hidProposalId.Value)
        objMsgDocument = objMsgDocument.GetDocumentById(objProposal.DocId)
        objMsgDocument.MsgSrcClsId = 5
        objMsgDocument.MsgSrcId = CType(Config_Session.SessionValue(Config_Session.enConfigKeys.AppSessionID), Long)
        objMsgDocument.MessageManagementChanged = True 'New Process
        objMsgDocument.Update()
        'Set designation id for notification
        Dim objMsg As New Message
        objMsg.CurrentDesignationID = iDesignationID
        objMsg.UpdateCurrentDesignationID(objProposal.DocId)
        objMsg = Nothing
        objMsgDocument.MsgSrcClsId = 5
        CreateFolderPath(objProposal.DocId, objProposal.FolderPath)

        'For document list
        savedocumentlist(CType(hidProposalId.Value, Integer))

        Dim StrMsg, iClientURLProposal As String
        If iVal = 1 Then
            Dim sTempNo As String
            ' The confirmation uses the file number when it is not blank and the temporary number
            ' otherwise. For example, a blank FileNo with TempNo T-9 gives "Proposal with File
            ' Number: T-9 is Created."
            If Not Trim(objProposal.FileNo) = "" Then
                sTempNo = "Proposal with File Number: " & objProposal.FileNo & " is Created."
            Else
                sTempNo = "Proposal with File Number: " & objProposal.TempNo & " is Created."
            End If

            ' The message is passed in the error parameter, which Page_Load shows HTML-encoded
            ' through sError on the next page load.
            iClientURLProposal = getClientPath("Occupancy", 21, 0) & 1 & "&error=" & sTempNo
            ' The case-type text is compared with the enumeration value. For the Reclaimation
            ' case, the page stays put and a client-side confirm runs through the Ajax manager
            ' instead of a redirect.
            If txtCaseType.Text <> clsEnums.enCaseType.Reclaimation Then
                Response.Redirect(iClientURLProposal)
            Else
                RadAjaxManager1.ResponseScripts.Add("javascript:ConfirmMsg('" & sTempNo & "');")
            End If
        Else
            StrMsg = "Proposal Updated."
            Response.Redirect(hidCleintPath.Text & "&sError=" & StrMsg)
        End If
    End Sub

    ''' <summary>
    ''' Any exception from saveAll is shown as its message in lblerror, so a partial save leaves
    ''' earlier updates in place.
    ''' </summary>
    Protected Sub save_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            saveAll()

        Catch ex As Exception
            lblerror.Text = ex.Message

        End Try
    End Sub

    ''' <summary>
    ''' Reads three parallel "$$$"-separated hidden lists of names, paths and ids, and adds only
    ''' entries whose id is "0" and whose name and path are longer than 2 characters. Nothing is
    ''' saved when the name and path lists differ in length.
    ''' </summary>
    Private Sub SaveAttachment(ByVal objAttachment As Attachment, ByVal objMsgDocument As VMsgDocument, ByVal ArrMsgAttachList As ArrayList)
        Dim iCount As Integer
        Dim iattachOrder As Integer
        If iVal = 1 Then
            iattachOrder = 0
        Else
            ' Order numbers continue from the document's last order except on creation. With
            ' LastAttachOrder 3 and two new files, the files get orders 4 and 5, and
            ' LastAttachOrder becomes 5.
            iattachOrder = objMsgDocument.LastAttachOrder
        End If
        Dim strAttachedFileNamesArray() As String = Split(hidAllName.Text, "$$$")
        Dim strFilePathArray() As String = Split(hidAllPath.Text, "$$$")
        Dim strAttachedIDArray() As String = Split(hidAttachId.Value, "$$$")
        If strAttachedFileNamesArray.Length > 0 And strFilePathArray.Length > 0 Then
            If (strAttachedFileNamesArray.Length = strFilePathArray.Length) Then
                For iCount = 0 To strAttachedFileNamesArray.Length - 1
                    If strAttachedFileNamesArray(iCount).ToString.Length > 2 And strFilePathArray(iCount).ToString.Length > 2 Then
                        If strAttachedIDArray(iCount).ToString.Trim = "0" Then
                            objAttachment = New Attachment
                            objAttachment.AttachedFileName = strAttachedFileNamesArray(iCount)
                            objAttachment.Attachment = strFilePathArray(iCount)
                            objAttachment.AttachedBy = CType(Config_Session.SessionValue(Config_Session.enConfigKeys.AppSessionID), Long)
                            objAttachment.AttachedOn = Now
                            Dim objFileInfo As New FileInfo(strAttachedFileNamesArray(iCount))
                            objAttachment.Extension = objFileInfo.Extension
                            objAttachment.AttachOrder = CShort(iattachOrder + 1)
                            iattachOrder = iattachOrder + 1
                            ArrMsgAttachList.Add(objAttachment)
                        End If
                    End If
                Next
                objMsgDocument.Attachments = ArrMsgAttachList
                objMsgDocument.LastAttachOrder = iattachOrder
                objMsgDocument.Update()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both lists get the same proposal id and Casetype with PassAllparameter off before saving.
    ''' The mandatory list is saved before the optional one.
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
