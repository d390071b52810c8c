Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.WebControls
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO
Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports RALNETEC.BPAMS
Partial Public Class AttachOtherFiles
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Serves a popup page for attaching, downloading and removing files against a proposal, either
    ''' as proposal documents or as record attachments. Query-string properties drive Page_Load,
    ''' which fills hidden fields with the saved state, the XML path and the client function to call
    ''' (hidCallFun). The client then posts Ajax commands: "Attachment" and "Submit" parse the grid
    ''' XML in hdnGridXML into three parallel "$$$"-joined fields (hidAllName, hidAllPath,
    ''' hidAttachId). saveall or SaveRecordAttachment split those fields again and persist each row.
    ''' Download and remove take a "##"-separated name from hisRemove and resolve it through
    ''' GetUploadedFilePath, which returns Nothing for any path outside the upload root.
    ''' </summary>
    Public ReadOnly Property iMsgId() As Integer
        Get
            Return Val(Request.QueryString("iMsgId"))
        End Get
    End Property

    ''' <summary>
    ''' Val reads only the leading number, so a missing or non-numeric value gives 0, which
    ''' Page_Load treats as "no proposal" and skips all proposal setup.
    ''' </summary>
    Public ReadOnly Property iProposalId() As Integer
        Get
            Return Val(Request.QueryString("iProposalId"))
        End Get
    End Property
    ''' <summary>
    ''' Kept as raw text; Page_Load compares it trimmed and case-insensitively to "true".
    ''' </summary>
    Public ReadOnly Property bDisable() As String
        Get
            Return Request.QueryString("bDisable")
        End Get
    End Property

    Public ReadOnly Property iAttachCount() As Integer
        Get
            Return Val(Request.QueryString("iAttachCount"))
        End Get
    End Property

    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("sError")
        End Get
    End Property
    Public ReadOnly Property iVal() As Integer
        Get
            Return Val(Request.QueryString("iVal"))
        End Get
    End Property
    ''' <summary>
    ''' Absent gives 0; a present value goes through Val, so "12abc" gives 12 and an empty value
    ''' also gives 0.
    ''' </summary>
    Public ReadOnly Property iDocumentId() As Integer
        Get
            If Request.QueryString("iDocumentId") Is Nothing Then
                Return 0
            Else
                Return Val(Request.QueryString("iDocumentId"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Absent gives -1, meaning "no type", but a present empty value gives 0 through Val; Page_Load
    ''' only checks document state when the type is at least 0.
    ''' </summary>
    Public ReadOnly Property iDocumentType() As Integer
        Get
            If Request.QueryString("iDocumentType") Is Nothing Then
                Return -1
            Else
                Return Val(Request.QueryString("iDocumentType"))
            End If
        End Get
    End Property

    Public ReadOnly Property UsedFor() As String
        Get
            Return Request.QueryString("UsedFor")
        End Get
    End Property

    Public ReadOnly Property iRecordType() As Integer
        Get
            If Request.QueryString("iRecordType") Is Nothing Then
                Return 0
            Else
                Return Val(Request.QueryString("iRecordType"))
            End If
        End Get
    End Property

    Public ReadOnly Property iRecordSubType() As Integer
        Get
            If Request.QueryString("iRecordSubType") Is Nothing Then
                Return 0
            Else
                Return Val(Request.QueryString("iRecordSubType"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike the numeric properties beside it, this converts the query text to Integer implicitly
    ''' rather than through Val.
    ''' </summary>
    Public ReadOnly Property HideRemoveLink() As Integer
        Get
            Return Request.QueryString("HideRemoveLink")
        End Get
    End Property

    Public ReadOnly Property IsRemoveRequired() As String
        Get
            Return Request.QueryString("IsRemoveRequired")
        End Get
    End Property

    ''' <summary>
    ''' Already an Integer, so the Val applied to it in Page_Load leaves the value unchanged.
    ''' </summary>
    Public ReadOnly Property IsRMC() As Integer
        Get
            Return Val(Request.QueryString("IsRMC"))
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, before the first-load setup below.
        Config.IniPage(Page, "")
        ' Hidden fields set here carry the page state across the later Ajax postbacks, so they are
        ' only filled on the first load.
        If Not IsPostBack Then
            hidAttachPagePath.Value = "CommonAttachmentFiles.aspx?ival=" & iVal
            HidPersonId.Value = Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedInUserID)
            hidDocumentId.Value = iDocumentId
            hidIsRemovedRequired.Value = IsRemoveRequired

            ' All proposal-related setup is skipped unless a positive proposal id was passed.
            If iProposalId > 0 Then
                ' hidDocumentSaved follows a progression: 1 = not saved, 2 = saved but not
                ' attached, 3 = saved and attached.
                hidDocumentSaved.Value = 1 'Not saved
                ' Falls back to the default AttachFile.xml when the client path comes back blank.
                ' Otherwise the same getClientPath call is made a second time to store its value.
                If Trim(BPAMSCommon.getClientPath("SiteVisit", BPAMSCommon.DocumentsType.SiteVisitReport, 0)) = "" Then
                    hidXmlPath.Value = "../DataServices/AttachFile.xml"
                Else
                    hidXmlPath.Value = BPAMSCommon.getClientPath("SiteVisit", BPAMSCommon.DocumentsType.SiteVisitReport, 0)
                End If

                ' An empty UsedFor selects the document flow ("GetNTFile"); any other value
                ' selects the record-attachment flow. GetRemove later reads hidCallFun to decide
                ' which store to delete from.
                If UsedFor = String.Empty Then
                    hidCallFun.Value = "GetNTFile"
                    DivNTFile.Visible = True

                    ' Both an id above 0 and a type of 0 or more are required; with the defaults
                    ' (0 and -1), state stays at 1.
                    If (iDocumentId > 0 And iDocumentType > -1) Then
                        hidDocumentSaved.Value = 2 'Saved but not attached
                        ' Type 51 is checked against the proposal's document-process list, and
                        ' every other type against the document checklist. Any returned row
                        ' promotes the state to 3. saveall likewise leaves type 51 out of the
                        ' checklist update.
                        If (iDocumentType = 51) Then
                            Dim dt As New DataTable
                            Dim objMiscDocumentProcess As New Misc_DocumentProcess
                            dt = objMiscDocumentProcess.GetDocumentProcessList(iProposalId, "", "", "-1", "-1", False, "-1", "-1", "", 1, -1).Tables(0)
                            If Not dt Is Nothing Then
                                If dt.Rows.Count > 0 Then
                                    hidDocumentSaved.Value = 3 'Saved and attached
                                End If
                            End If
                        Else
                            Dim obj As New NT_DocumentMaster
                            Dim ds As DataSet
                            ds = obj.GetDocumentCheckList(iDocumentType, NT_DocumentMaster.DocumentType.AllBPIndentRelatedCheckListID, iProposalId, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, -1, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "")
                            If Not ds Is Nothing Then
                                If ds.Tables(0).Rows.Count > 0 Then
                                    hidDocumentSaved.Value = 3 'Saved and attached
                                End If
                            End If
                        End If

                    End If
                Else
                    hidCallFun.Value = "GetRecordAttachment"
                    DivRecordAttachment.Visible = True
                End If

                ' Trimmed and lower-cased before comparing, so " TRUE " also hides the attach row
                ' and shows a message.
                If Not bDisable Is Nothing Then
                    If bDisable.ToLower.Trim = "true" Then
                        trBtmAttach.Visible = False
                        If Not sError Is Nothing Then
                            If sError <> "" Then
                                ' The message comes from the query string and is HTML-encoded
                                ' before it is shown in the label.
                                lblError.Text = HttpUtility.HtmlEncode(sError)
                            Else
                                lblError.Text = "You can not Attach and Remove."
                            End If
                        Else
                            lblError.Text = "You can not Attach and Remove."
                        End If
                    End If

                End If

            End If
            Dim u As Unit
            ' A count of 0 leaves hidAttachCount at its markup default; a count of 4 would give u
            ' = 100.
            If iAttachCount <> 0 Then
                hidAttachCount.Value = iAttachCount
                u = iAttachCount * 25
            Else
                u = 100
            End If


            ' The site-visit config value is copied to the client only when IsRMC is positive.
            If Val(IsRMC) > 0 Then


                ClientSpecificForSiteVisitDoc.Value = Val(Config_Session.GetConfigValue("ClientSpecificForSiteVisitDoc"))
            End If
        End If
    End Sub


    Private Sub RadAjaxManager12_AjaxRequest(ByVal sender As Object, ByVal e As AjaxRequestEventArgs) Handles RadAjaxManagerOther.AjaxRequest

        ' Clears the label at the start of each Ajax request so an earlier message does not carry
        ' over.
        lblError.Text = ""
        Dim strAjaxCommand As String = e.Argument
        Dim lPhysicalFilePath, lPhysicalFolderPath, lFileName As String

        If strAjaxCommand = "Remove" Then
            GetRemove()
            ' After the file and record are removed, the client reloads its attachment list.
            RadAjaxManagerOther.ResponseScripts.Add("javascript:LoadAttachment('false');")
        ElseIf strAjaxCommand = "Download" Then
            ' The client sends path separators as "##". For example, "Proposal##12$_$a.pdf"
            ' becomes "Proposal\12$_$a.pdf".
            lFileName = hisRemove.Value.Replace("##", "\")
            ' Gives Nothing for names that escape the upload root; File.Exists(Nothing) returns
            ' False, so that case falls through to "File Does not Exist!".
            lPhysicalFilePath = GetUploadedFilePath(lFileName)
            lPhysicalFolderPath = Config_Session.UploadedFilePAth & "\" & lFileName

            If File.Exists(lPhysicalFilePath) Then
                Dim objFile As System.IO.FileInfo = New System.IO.FileInfo(lPhysicalFilePath)
                If objFile.Exists Then
                    Response.Clear()
                    ' Stored names have the form prefix$_$original, and the part after "$_$"
                    ' becomes the download name, so "12$_$report.pdf" downloads as "report.pdf". A
                    ' name without "$_$" splits into one element, and index 1 then throws.
                    Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(System.IO.Path.GetFileName(lPhysicalFilePath), "$_$")(1).ToString())
                    Response.AddHeader("Content-Length", objFile.Length.ToString())
                    Response.ContentType = "application/octet-stream"
                    Response.WriteFile(objFile.FullName)
                    ' Response.End ends the request here, so the Ajax response does not continue
                    ' after the file is written.
                    Response.End()
                Else
                    Me.lblError.Text = "File Does not Exist!"
                End If
            Else
                Me.lblError.Text = "File Does not Exist!"
            End If
        ElseIf strAjaxCommand = "Attachment" Then

            ' hdnGridXML holds the client grid as HTML-encoded XML. With XmlResolver set to
            ' Nothing, no external resources are fetched while loading.
            If Not Trim(hdnGridXML.Value) = String.Empty Then
                Dim oXMLDoc As New XmlDocument
                Dim objNT_DocumentMaster As New NT_DocumentMaster
                Dim nodeListB As XmlNodeList
                Dim lAttatchFile, lPath As String
                Dim elmB As XmlElement
                lAttatchFile = ""
                lPath = ""
                oXMLDoc.XmlResolver = Nothing
                oXMLDoc.LoadXml(HttpUtility.HtmlDecode(Me.hdnGridXML.Value))

                ' Only the children of the first "B" element are read, and each must be an element
                ' because the loop casts it to XmlElement.
                nodeListB = oXMLDoc.GetElementsByTagName("B")
                If nodeListB.Count > 0 Then
                    hidAllName.Value = ""
                    hidAllPath.Value = ""
                    hidAttachId.Value = ""

                    For Each elmB In nodeListB(0)
                        lAttatchFile = elmB.GetAttribute("AttachedFileName")
                        lPath = elmB.GetAttribute("Path")

                        ' Each row is prepended with "$$$" to all three fields, which keeps them
                        ' parallel but reverses the order and leaves a trailing separator. Rows a
                        ' then b give "b$$$a$$$", which splits into "b", "a" and "", and the save
                        ' loops skip the empty last entry.
                        hidAllName.Value = elmB.GetAttribute("AttachedFileName") + "$$$" + hidAllName.Value
                        hidAllPath.Value = elmB.GetAttribute("Path") + "$$$" + hidAllPath.Value
                        hidAttachId.Value = elmB.GetAttribute("AttachID") + "$$$" + hidAttachId.Value
                    Next

                    ' Document mode saves as soon as files are attached; record mode waits for the
                    ' "Submit" command.
                    If UsedFor = String.Empty Then
                        saveall()
                    End If
                    btnSave.Disabled = False
                End If
            End If
        ElseIf strAjaxCommand = "Submit" Then
            ' Record mode rebuilds the three fields from the grid, leaving out rows whose MD
            ' attribute is "1", and then saves them.
            If LCase(UsedFor) = "recordattachment" Then
                If Not Trim(hdnGridXML.Value) = String.Empty Then
                    Dim oXMLDoc As New XmlDocument
                    Dim nodeListB As XmlNodeList
                    Dim lAttatchFile, lPath As String
                    Dim elmB As XmlElement
                    lAttatchFile = ""
                    lPath = ""
                    oXMLDoc.XmlResolver = Nothing
                    oXMLDoc.LoadXml(HttpUtility.HtmlDecode(Me.hdnGridXML.Value))

                    nodeListB = oXMLDoc.GetElementsByTagName("B")
                    If nodeListB.Count > 0 Then
                        hidAllName.Value = ""
                        hidAllPath.Value = ""
                        hidAttachId.Value = ""

                        For Each elmB In nodeListB(0)
                            If elmB.GetAttribute("MD") <> "1" Then
                                lAttatchFile = elmB.GetAttribute("AttachedFileName")
                                lPath = elmB.GetAttribute("Path")

                                hidAllName.Value = elmB.GetAttribute("AttachedFileName") + "$$$" + hidAllName.Value
                                hidAllPath.Value = elmB.GetAttribute("Path") + "$$$" + hidAllPath.Value
                                hidAttachId.Value = elmB.GetAttribute("AttachID") + "$$$" + hidAttachId.Value
                            End If
                        Next
                    End If

                    SaveRecordAttachment()
                    ' SaveRecordAttachment reports failures only through lblError, so any text
                    ' there means the save failed. In that case the handler stops before the
                    ' success message and the window close.
                    If lblError.Text <> "" Then Exit Sub

                End If

                ' Success requires non-blank name and path fields; the window is closed only in
                ' this case.
                If Not Trim(hidAllName.Value) = String.Empty And Not Trim(hidAllPath.Value) = String.Empty Then
                    lblError.Text = "Attachment(s) Saved!!"
                    RadAjaxManagerOther.ResponseScripts.Add("javascript:window.close();")
                Else
                    lblError.Text = "Please Attach file."
                End If
            Else
                ' In document mode, Submit saves nothing. It only reports on the fields already
                ' filled and saved by the earlier "Attachment" command.
                If Not Trim(hidAllName.Value) = String.Empty And Not Trim(hidAllPath.Value) = String.Empty Then
                    lblError.Text = "Attachment(s) Saved!!"
                Else
                    lblError.Text = "Please Attach file."
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Server-side download that repeats the Ajax "Download" branch: resolve the name under the
    ''' upload root, then stream the file under its post-"$_$" name.
    ''' </summary>
    Sub Attached12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Attached12.Click
        Dim lFileName As String = hisRemove.Value.Replace("##", "\")
        Dim lPhysicalFilePath As String = GetUploadedFilePath(lFileName)
        Dim lPhysicalFolderPath As String = Config_Session.UploadedFilePAth & "\" & lFileName

        If File.Exists(lPhysicalFilePath) Then
            Dim objFile As System.IO.FileInfo = New System.IO.FileInfo(lPhysicalFilePath)
            If objFile.Exists Then
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(System.IO.Path.GetFileName(lPhysicalFilePath), "$_$")(1).ToString())
                Response.AddHeader("Content-Length", objFile.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(objFile.FullName)
                Response.End()
            Else
                Me.lblError.Text = "File Does not Exist!"
            End If
        Else
            Me.lblError.Text = "File Does not Exist!"
        End If
    End Sub

    ''' <summary>
    ''' With DataBaseUsed "NEW" (trimmed, any case), the result is "Proposal\" plus the project's
    ''' FolderPath, for example "Proposal\P001". In every other case the result is "Proposal".
    ''' Callers append a subfolder to it.
    ''' </summary>
    Private Function getFolderpath(ByVal iProposalId As Integer) As String

        Dim sDatabaseUsed As String
        Dim sFolderPath As String
        sDatabaseUsed = Trim(UCase(Config_Session.GetConfigValue("DataBaseUsed")))
        If sDatabaseUsed = "NEW" Then
            Dim objProject As New RALNETEC.BPAMS.B_ProjectDetails
            objProject.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProposalId, iProposalId, "TCDataSource")
            If Not objProject Is Nothing Then
                sFolderPath = "Proposal\" & objProject.FolderPath
                getFolderpath = sFolderPath
            Else

            End If
        Else
            Dim objProposalAppendixA As New ProposalAppendixA
            objProposalAppendixA.getTMCProposalAppendixA(1, iProposalId)
            sFolderPath = "Proposal"
            getFolderpath = sFolderPath
            Exit Function
        End If
    End Function


    ''' <summary>
    ''' Replaces the stored document attachments for this proposal, document and type with the rows
    ''' held in the three hidden fields. It then updates the checklist and tells the client to
    ''' reload.
    ''' </summary>
    Private Sub saveall()
        Dim sAttachedFilename() As String
        Dim sAttachedFilepath() As String
        Dim sAttachedID() As String
        Try


            sAttachedFilename = Split(hidAllName.Value, "$$$")
            sAttachedFilepath = Split(hidAllPath.Value, "$$$")
            sAttachedID = Split(hidAttachId.Value, "$$$")


            Dim upLoadFolderpath As String

            '----- New Database 

            upLoadFolderpath = getFolderpath(iProposalId)
            upLoadFolderpath = upLoadFolderpath & "\Documents"



            Dim objNT_DocumentAttachment, objNT_DocumentAttachmentList As NT_DocumentAttachment
            ' Split always returns at least one element, so an empty field passes the length test
            ' and yields a single empty entry. The real guard is the equal-length test, which
            ' skips saving entirely when the name and path lists differ in length.
            If sAttachedFilename.Length > 0 And sAttachedFilepath.Length > 0 Then
                If sAttachedFilename.Length = sAttachedFilepath.Length Then
                    objNT_DocumentAttachment = New NT_DocumentAttachment
                    objNT_DocumentAttachmentList = New NT_DocumentAttachment
                    Dim iStopRemoveOnResubmitDoc As Integer
                    ' A config value of 1 passes 0 to DeleteByProposalID; anything else passes -1.
                    ' The existing rows are deleted first so that the saved list replaces them
                    ' rather than being added to them.
                    iStopRemoveOnResubmitDoc = CInt(Val(Config_Session.GetConfigValue("StopRemoveOnResubmitDoc")))
                    If iStopRemoveOnResubmitDoc = 1 Then
                        iStopRemoveOnResubmitDoc = 0
                    Else
                        iStopRemoveOnResubmitDoc = -1
                    End If
                    objNT_DocumentAttachmentList.DeleteByProposalID(iProposalId, iDocumentId, iDocumentType, iStopRemoveOnResubmitDoc)


                    ' Entries of two characters or fewer are skipped, which drops the trailing
                    ' empty entry left by the "$$$" joining.
                    For i As Integer = 0 To sAttachedFilename.Length - 1
                        If sAttachedFilename(i).ToString.Length > 2 _
                        And sAttachedFilepath(i).ToString.Length > 2 Then
                            BPAMSCommon.CreateFolderPath(upLoadFolderpath, sAttachedFilepath(i), False)
                            objNT_DocumentAttachment.DocumentId = iDocumentId
                            objNT_DocumentAttachment.ProposaID = iProposalId
                            objNT_DocumentAttachment.Type = iDocumentType
                            objNT_DocumentAttachment.AttachedFileName = sAttachedFilename(i)

                            objNT_DocumentAttachment.AttachedOn = Now.Date
                            ' Paths already under "Proposal\<BPMode>" are stored unchanged. Others
                            ' are rebased under the upload folder with "\Doc\DocDepo\" removed.
                            ' With folder "Proposal\P001\Documents", the path
                            ' "\Doc\DocDepo\9$_$a.pdf" becomes
                            ' "\Proposal\P001\Documents\9$_$a.pdf".
                            If sAttachedFilepath(i).Contains("Proposal\" & Config_Session.SessionValue(Config_Session.enConfigKeys.BPMode)) Then
                                objNT_DocumentAttachment.AttachmentPath = sAttachedFilepath(i)
                            Else
                                objNT_DocumentAttachment.AttachmentPath = "\" & upLoadFolderpath & "\" & sAttachedFilepath(i).Replace("\Doc\DocDepo\", "")
                            End If
                            ' FileInfo.Extension is taken from the name alone, so "a.pdf" gives
                            ' ".pdf" whether or not the file exists.
                            Dim fi As FileInfo = New FileInfo(sAttachedFilename(i))
                            objNT_DocumentAttachment.Extension = fi.Extension
                            objNT_DocumentAttachment.Save()

                        End If
                    Next

                    ' Type 51 has no checklist entry to update, and an id of 0 means no saved
                    ' document yet.
                    If iDocumentType <> 51 Then
                        If iDocumentId > 0 Then
                            Dim objNT As New NT_DocumentAttachment
                            objNT.UpdateNTDocumentChecklist(iProposalId, iDocumentId, "Attached")
                        End If
                    End If

                    ' Tells the client the save finished, alongside the reload script added below.
                    hidIsClose.Value = "1"
                    If Not Trim(hidAllName.Value) = String.Empty And Not Trim(hidAllPath.Value) = String.Empty Then
                        lblError.Text = "Attachment(s) Saved!!"
                    End If


                    RadAjaxManagerOther.ResponseScripts.Add("javascript:LoadAttachment(true);")

                    ' Save is disabled again once the attachments are stored; the "Attachment"
                    ' command re-enables it.
                    btnSave.Disabled = True

                End If

            End If


        Catch exp As Exception
            ' Any exception ends the save and shows its message in the label; rows already saved
            ' stay saved.
            lblError.Text = exp.Message
        End Try
    End Sub
    ''' <summary>
    ''' For record attachments, each row is loaded by its AttachID and then updated in place or
    ''' saved as new, with the path rebased under a "SitePhoto" folder.
    ''' </summary>
    Private Sub SaveRecordAttachment()
        Dim sAttachedFilename() As String
        Dim sAttachedFilepath() As String
        Dim sAttachedID() As String
        Try


            sAttachedFilename = Split(hidAllName.Value, "$$$")
            sAttachedFilepath = Split(hidAllPath.Value, "$$$")
            sAttachedID = Split(hidAttachId.Value, "$$$")

            Dim objRecord_Attachments As CSWorkFlow.Record_Attachments
            Dim sUploadFolderpath As String
            Dim dt As DataTable
            '----- New Database 
            sUploadFolderpath = getFolderpath(iProposalId)
            sUploadFolderpath = sUploadFolderpath & "\SitePhoto"
            If sAttachedFilename.Length > 0 And sAttachedFilepath.Length > 0 Then
                If sAttachedFilename.Length = sAttachedFilepath.Length Then
                    objRecord_Attachments = New CSWorkFlow.Record_Attachments()
                    dt = New DataTable()

                    For i As Integer = 0 To sAttachedFilename.Length - 1
                        If sAttachedFilename(i).ToString.Length > 2 _
                        And sAttachedFilepath(i).ToString.Length > 2 Then
                            ' A fresh object is loaded per row by AttachID. A non-numeric or empty
                            ' id makes CInt throw, and the outer Catch then stops the loop,
                            ' leaving later rows unsaved.
                            objRecord_Attachments = New CSWorkFlow.Record_Attachments()
                            objRecord_Attachments.GetRecordAttachmentById(CInt(sAttachedID(i)))


                            If Not objRecord_Attachments Is Nothing Then

                                BPAMSCommon.CreateFolderPath(sUploadFolderpath, sAttachedFilepath(i), False)
                                objRecord_Attachments.ReferenceId = iDocumentId
                                objRecord_Attachments.RecordType = CShort(iRecordType)
                                objRecord_Attachments.RecordSubType = CShort(iRecordSubType)

                                objRecord_Attachments.AttachedFileName = sAttachedFilename(i)
                                objRecord_Attachments.AttachedOn = Now.Date

                                ' With defaultImageFolder 0, paths under "Proposal\<BPMode>" are
                                ' kept and all others are rebased. With any other value, only
                                ' temporary "\Doc\DocDepo\" paths are rebased and the rest are
                                ' kept.
                                If Val(Config_Session.GetConfigValue("defaultImageFolder")) = 0 Then
                                    If sAttachedFilepath(i).Contains("Proposal\" & Config_Session.SessionValue(Config_Session.enConfigKeys.BPMode)) Then
                                        objRecord_Attachments.Attachment = sAttachedFilepath(i)
                                    Else
                                        objRecord_Attachments.Attachment = "\" & sUploadFolderpath & "\" & sAttachedFilepath(i).Replace("\Doc\DocDepo\", "")
                                    End If
                                Else
                                    If sAttachedFilepath(i).Contains("\Doc\DocDepo\") Then 'when temp image is displayed
                                        objRecord_Attachments.Attachment = "\" & sUploadFolderpath & "\" & sAttachedFilepath(i).Replace("\Doc\DocDepo\", "")
                                    Else
                                        objRecord_Attachments.Attachment = sAttachedFilepath(i)
                                    End If
                                End If


                                objRecord_Attachments.Remarks = "Site Photo Attached."

                                ' Extension is set before Length is read. Length on a bare name
                                ' looks for the file relative to the process's current directory
                                ' and throws if it is not found; the empty Catch then leaves the
                                ' size as loaded while the extension is still updated.
                                Try
                                    Dim fi As FileInfo = New FileInfo(sAttachedFilename(i))
                                    objRecord_Attachments.Extension = fi.Extension
                                    objRecord_Attachments.AttachmentSize = fi.Length
                                Catch exp As Exception

                                End Try

                                ' A loaded record that already belongs to this proposal is updated
                                ' under its AttachID. Any other record is stamped with this
                                ' proposal and the logged-in user and saved.
                                If (objRecord_Attachments.ProposalId = iProposalId) Then
                                    objRecord_Attachments.AttachID = sAttachedID(i)
                                    objRecord_Attachments.Update()
                                Else
                                    objRecord_Attachments.ProposalId = iProposalId
                                    objRecord_Attachments.AttachedBy = Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedInUserID)
                                    objRecord_Attachments.Save()
                                End If
                            End If

                        End If
                    Next
                End If

            End If


        Catch exp As Exception
            lblError.Text = exp.Message
        End Try
    End Sub

    ''' <summary>
    ''' Builds a startup script that optionally sets window.returnValue and then closes the window.
    ''' It is registered under the key "End", so only the first registration with that key per page
    ''' takes effect.
    ''' </summary>
    Private Sub closewindow(ByVal pobjPage As Page, ByVal psReturnValue As String)
        Dim lsScript As String = "<script language=javascript>"
        If psReturnValue <> "" Then
            lsScript += vbCrLf & "window.returnValue='" & psReturnValue & "';"
        End If

        lsScript += vbCrLf & "window.close();" & vbCrLf & "</script>"
        pobjPage.RegisterStartupScript("End", lsScript)
    End Sub

    ''' <summary>
    ''' Same download steps as Attached12_Click and the Ajax "Download" branch.
    ''' </summary>
    Private Sub GetDownload()
        Dim lFileName As String = hisRemove.Value.Replace("##", "\")
        Dim lPhysicalFilePath As String = GetUploadedFilePath(lFileName)
        Dim lPhysicalFolderPath As String = Config_Session.UploadedFilePAth & "\" & lFileName

        If File.Exists(lPhysicalFilePath) Then
            Dim objFile As System.IO.FileInfo = New System.IO.FileInfo(lPhysicalFilePath)
            If objFile.Exists Then
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(System.IO.Path.GetFileName(lPhysicalFilePath), "$_$")(1).ToString())
                Response.AddHeader("Content-Length", objFile.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(objFile.FullName)
                Response.End()
            Else
                Me.lblError.Text = "File Does not Exist!"
            End If
        Else
            Me.lblError.Text = "File Does not Exist!"
        End If
    End Sub

    ''' <summary>
    ''' Deletes the physical file first. The database record is removed only when the grid XML has a
    ''' "B" element and the id is positive, and nothing at all happens if the file is missing. An
    ''' empty hdnGridXML makes LoadXml throw here.
    ''' </summary>
    Private Sub GetRemove()
        Dim lFileName As String = hisRemove.Value.Replace("##", "\")
        Dim lPhysicalFilePath As String = GetUploadedFilePath(lFileName)

        If File.Exists(lPhysicalFilePath) Then
            File.Delete(lPhysicalFilePath)
            Dim oXMLDoc As New XmlDocument
            Dim objNT_DocumentMaster As New NT_DocumentMaster


            Dim nodeListB As XmlNodeList
            Dim lAttatchFile, lPath As String
            Dim elmB As XmlElement
            lAttatchFile = ""
            lPath = ""

            Dim lAttachId As Integer
            oXMLDoc.XmlResolver = Nothing
            oXMLDoc.LoadXml(HttpUtility.HtmlDecode(Me.hdnGridXML.Value))


            nodeListB = oXMLDoc.GetElementsByTagName("B")
            If nodeListB.Count > 0 Then

                ' The value of hidRemoveIndex is used as the attachment id; 0 or non-numeric text
                ' skips the database delete.
                lAttachId = Val(hidRemoveIndex.Value)
                If lAttachId > 0 Then
                    If hidCallFun.Value = "GetNTFile" Then
                        Dim ObjNTAttach As New NT_DocumentAttachment
                        ' The id is deleted only if it appears among this proposal's attachments,
                        ' for example with the filter "AttachID = 5".
                        If ObjNTAttach.GetAttachmentDetails(iProposalId, 0).Tables(0).Select("AttachID = " & lAttachId).Length > 0 Then ObjNTAttach.DeleteByAttachID(lAttachId)
                    Else
                        Dim ObjRecAttach As New CSWorkFlow.Record_Attachments
                        ' In record mode, the record is deleted only when its ProposalId matches
                        ' the current proposal.
                        If ObjRecAttach.GetRecordAttachmentById(lAttachId).ProposalId = iProposalId Then ObjRecAttach.DeleteByRecordAttachID(lAttachId, "")
                    End If
                End If


                ' Clearing the three fields makes the save paths treat the list as empty until the
                ' client rebuilds it.
                hidAllPath.Value = ""
                hidAllName.Value = ""
                hidAttachId.Value = ""
            End If
        End If
    End Sub


    ''' <summary>
    ''' Normalises both the root and the combined path with GetFullPath, which collapses ".."
    ''' segments, and returns the full path only if it stays under the root. The trailing separator
    ''' stops "D:\Up" from matching "D:\Up2". With root "D:\Up\", the name "..\x.txt" resolves to
    ''' "D:\x.txt" and gives Nothing. Malformed names throw inside GetFullPath and also give
    ''' Nothing.
    ''' </summary>
    Private Function GetUploadedFilePath(ByVal sFileName As String) As String
        Try
            Dim sBase As String = Path.GetFullPath(Config_Session.UploadedFilePhysicalPath & "\")
            If Not sBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                sBase = sBase & Path.DirectorySeparatorChar
            End If
            Dim sFull As String = Path.GetFullPath(Config_Session.UploadedFilePhysicalPath & "\" & sFileName)
            If sFull.StartsWith(sBase, StringComparison.OrdinalIgnoreCase) Then
                Return sFull
            End If
        Catch exp As Exception
        End Try
        Return Nothing
    End Function

    Protected Sub Download_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Download.Click
        GetDownload()
    End Sub
    ''' <summary>
    ''' Unlike the Ajax "Remove" command, this removes the file and record without adding the client
    ''' script that reloads the list.
    ''' </summary>
    Protected Sub Remove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Remove.Click
        GetRemove()
    End Sub

End Class
