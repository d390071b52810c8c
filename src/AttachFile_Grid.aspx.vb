Imports System
Imports System.Xml
Imports System.IO
Imports Telerik.WebControls
Imports seConfigBPAMS
Imports RALNETEC.BPAMS
Imports RALNETEC.DataAccess
Partial Class AttachFile_Grid
    Inherits System.Web.UI.Page
    Public ReadOnly Property MessageID As Integer
        Get
            ' The query string value is converted to Integer implicitly. A missing key gives
            ' Nothing, which VB converts to 0. Non-numeric text raises a cast error, unlike the
            ' Val-based Long properties further down.
            Return Request.QueryString("iMessageID")
        End Get
    End Property
    ''' <summary>
    ''' This stays a string. Page_Load treats it as set only when the trimmed, lower-cased text
    ''' equals "true"; any other value leaves attaching enabled.
    ''' </summary>
    Public ReadOnly Property bDisable As String
        Get
            Return Request.QueryString("bDisable")
        End Get
    End Property
    ''' <summary>
    ''' This is filled only on the first load and read once, to decide whether lblShowtext is shown.
    ''' Page fields are reset on every request, so it is empty during postbacks and AJAX requests.
    ''' </summary>
    Dim strOrgShortName As String
    Public ReadOnly Property iAttachCount As Integer
        Get
            Return Request.QueryString("iAttachCount")
        End Get
    End Property
    Public ReadOnly Property sError As String
        Get
            Return Request.QueryString("sError")
        End Get
    End Property
    ''' <summary>
    ''' This is passed unchanged into the attach-page URL kept in hidAttachPagePath. For example,
    ''' iVal=3 gives "CommonAttachmentFiles.aspx?ival=3".
    ''' </summary>
    Public ReadOnly Property iVal As Integer
        Get
            Return Request.QueryString("iVal")
        End Get
    End Property
    ''' <summary>
    ''' When this is "true", Page_Load clears the group label and skips fillAttachmentDetails, so
    ''' hidExtensionID keeps whatever value the markup gives it.
    ''' </summary>
    Public ReadOnly Property bSingleAttachment As String
        Get
            Return Request.QueryString("bSingleAttachment")
        End Get
    End Property
    ''' <summary>
    ''' This selects the page mode. Empty means AutoCAD, "structural" and "DWGPDF" are their own
    ''' modes, and any other value is handled as notesheet. Most of these comparisons are
    ''' case-sensitive.
    ''' </summary>
    Public ReadOnly Property sType As String
        Get
            Return Request.QueryString("sType")
        End Get
    End Property
    Public ReadOnly Property iCondID As String
        Get
            Return Request.QueryString("iCondID")
        End Get
    End Property
    Public ReadOnly Property iSubCategory As String
        Get
            Return Request.QueryString("iSubCategory")
        End Get
    End Property
    Public ReadOnly Property iResubmit As Integer
        Get
            Return Request.QueryString("iResubmit")
        End Get
    End Property
    Public ReadOnly Property iShowMessage As String
        Get
            Return Request.QueryString("iShowMessage")
        End Get
    End Property
    Public ReadOnly Property GroupName As String
        Get
            Return Request.QueryString("GroupName")
        End Get
    End Property
    Public ReadOnly Property sRecordType As String
        Get
            Return Request.QueryString("sRecordType")
        End Get
    End Property
    Public ReadOnly Property sRecordSubType As String
        Get
            Return Request.QueryString("sRecordSubType")
        End Get
    End Property
    Public ReadOnly Property Category As String
        Get
            Return Request.QueryString("Category")
        End Get
    End Property
    Public ReadOnly Property CheckName As String
        Get
            ' Defaulting to "" lets the UCase comparison in the attachment handler run even when
            ' the key is absent.
            If Request.QueryString("CheckName") IsNot Nothing Then Return Request.QueryString("CheckName") Else Return ""
        End Get
    End Property
    Public ReadOnly Property iProposalId As Long
        Get
            ' Val reads only the leading numeric part, so "123abc" gives 123 and "abc" gives 0. A
            ' bad value therefore never throws here.
            If Request.QueryString("iProposalId") Is Nothing Then Return 0 Else Return Val(Request.QueryString("iProposalId"))
        End Get
    End Property
    Public ReadOnly Property iReferenceId As Long
        Get
            If Request.QueryString("iReferenceId") Is Nothing Then Return 0 Else Return Val(Request.QueryString("iReferenceId"))
        End Get
    End Property
    ''' <summary>
    ''' All setup runs only on the first request. Postbacks and AJAX calls depend on the hidden
    ''' fields written here, which both the client script and the server handlers read back.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' This runs on every request, postbacks included, because it sits before the IsPostBack
        ' check.
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
        If Not IsPostBack Then
            strOrgShortName = seConfigBPAMS.Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName)
            hidAttachPagePath.Value = "CommonAttachmentFiles.aspx?ival=" & Me.iVal
            hidMessageID.Value = MessageID
            hidResubmit.Value = iResubmit
            hidDisable.Value = bDisable
            hidDwgType.Value = LCase(sType)
            hidRecordType.Value = sRecordType
            hidRecordSubType.Value = sRecordSubType
            hidCondID.Value = iCondID

            ' For notesheets, Category and iSubCategory replace the record type and subtype.
            ' Because this check lower-cases sType, "NoteSheet" also matches here, while the label
            ' branches below would still treat it as their notesheet fallback.
            If LCase(sType) = "notesheet" Then
                hidRecordType.Value = Category
                hidRecordSubType.Value = iSubCategory
            End If

            lblShowtext.Visible = False
            If strOrgShortName = "ZALNEBEX" Then
                lblShowtext.Visible = True
            End If
            hidAttachCount.Value = Val(iAttachCount)



            ' Val turns a missing or non-numeric config value into 0.
            hidALLARELOrgCheck.Value = Val(Config_Session.GetConfigValue("ALLARELOrgCheck"))
            ' When checkIDAvailable reports the session's designation among the configured
            ' consultant IDs, the footer shows the configured message.
            If BPAMSCommon.checkIDAvailable(seConfigBPAMS.Config_Session.SessionValue(Config_Session.enConfigKeys.lstDesignationId), seConfigBPAMS.Config_Session.GetConfigValue("ConsultantsIDs")) Then lblFooterMsg.Text = seConfigBPAMS.Config_Session.GetConfigValue("AutoDCRMsg")
            ' With MessageID 0 or missing, none of the label, extension or disable logic below
            ' runs.
            If MessageID > 0 Then
                ' The same four-way sType choice appears in both branches; only a
                ' single-attachment value of "true" suppresses it. For example, "DWGPDF" sets the
                ' PDF label and restricts the extension to "pdf". "Structural" with a capital S
                ' falls through to the notesheet branch.
                If Not bSingleAttachment Is Nothing Then
                    If bSingleAttachment.ToLower().Trim = "true" Then
                        Table4.Attributes.Add("class", "")
                        lblGroupName.Text = ""
                    Else
                        If sType = String.Empty Then
                            lblGroupName.Text = "AutoCAD File"
                            fillAttachmentDetails()
                        ElseIf sType = "structural" Then
                            lblGroupName.Text = "Structural Drawing"
                            fillAttachmentDetails()
                        ElseIf sType = "DWGPDF" Then
                            lblGroupName.Text = "Drawing PDF Attachment"
                            fillAttachmentDetails("pdf")
                        Else
                            lblGroupName.Text = "Notesheet Files"
                            fillAttachmentDetails()
                        End If
                    End If
                Else

                    If sType = String.Empty Then
                        lblGroupName.Text = "AutoCAD File"
                        fillAttachmentDetails()
                    ElseIf sType = "structural" Then
                        lblGroupName.Text = "Structural Drawing"
                        fillAttachmentDetails()
                    ElseIf sType = "DWGPDF" Then
                        lblGroupName.Text = "Drawing PDF Attachment"
                        fillAttachmentDetails("pdf")
                    Else
                        lblGroupName.Text = "Notesheet Files"
                        fillAttachmentDetails()
                    End If
                End If
                If Not bDisable Is Nothing Then
                    If bDisable.ToLower().Trim = "true" Then
                        trBtmAttach.Visible = False

                        ' sError comes from the query string, so it is HTML-encoded before
                        ' display. Blank or missing text falls back to the fixed message.
                        If Not sError Is Nothing Then
                            If sError.Trim <> "" Then
                                lblError.Text = System.Web.HttpUtility.HtmlEncode(sError)
                            Else
                                lblError.Text = "You cannot Attach and Remove."
                            End If
                        Else
                            lblError.Text = "You cannot Attach and Remove."
                        End If

                    End If
                End If
            End If
            ' The DC designation is found in one of two ways. When ConfigOption is above 0, it is
            ' looked up by system code "DC" for the session org; otherwise the configured
            ' DCRCellID is used. A matching user loses the attach row.
            If Val(Config_Session.GetConfigAPPValue("ConfigOption")) > 0 Then
                If seConfigBPAMS.Config_Session.SessionValue(Config_Session.enConfigKeys.lstDesignationId) = GetDesignationIDBySysCode("DC", seConfigBPAMS.Config_Session.SessionValue(Config_Session.enConfigKeys.iOrgID)) Then trBtmAttach.Visible = False
            Else
                If seConfigBPAMS.Config_Session.SessionValue(Config_Session.enConfigKeys.lstDesignationId) = Val(seConfigBPAMS.Config_Session.GetConfigValue("DCRCellID")) Then trBtmAttach.Visible = False
            End If
            ' This must stay after the bDisable and designation checks, because it re-shows the
            ' attach row for DWGPDF whatever those checks decided.
            If sType = "DWGPDF" Then
                trBtmAttach.Visible = True
            End If
            ' A value of "0" hides lblError even when text was set above.
            If iShowMessage = "0" Then lblError.Visible = False

            ' A GroupName in the query string overrides any label chosen above. It is HTML-encoded
            ' before display.
            If GroupName <> String.Empty Then lblGroupName.Text = System.Web.HttpUtility.HtmlEncode(GroupName)
        End If
    End Sub

#Region "seConfigBPAMS.Web.Config.IniPage Overrides"
    ''' <summary>
    ''' This asks clsFunctions.GetList for DesignationID values of Designation rows with the given
    ''' SysCode whose OrgID is this org or null. The result is compared as text against the session
    ''' designation.
    ''' </summary>
    Private Function GetDesignationIDBySysCode(ByVal SysCode As String, OrgID As Integer) As String
        Return clsFunctions.GetList("DesignationID", "Designation", "SysCode='" & clsFunctions.GetQuote(SysCode, False) & "' AND (OrgID=" & OrgID & " OR OrgID Is Null)")
    End Function
#End Region

    ''' <summary>
    ''' An explicit extension takes priority; otherwise the configured UseExtension value is used.
    ''' For example, "pdf" from the DWGPDF branch puts "pdf" in hidExtensionID.
    ''' </summary>
    Public Sub fillAttachmentDetails(Optional ByVal extension As String = "")
        Dim decUseExtension As String
        decUseExtension = seConfigBPAMS.Config_Session.GetConfigValue("UseExtension")
        If extension = String.Empty Then
            hidExtensionID.Value = decUseExtension
        Else
            hidExtensionID.Value = extension
        End If
    End Sub

    ''' <summary>
    ''' The client sends "Attachment", "Download" or "Remove" as the argument. The error label is
    ''' cleared first so a stale message does not survive a successful request.
    ''' </summary>
    Private Sub RadAjaxManager12_AjaxRequest(ByVal sender As Object, ByVal e As AjaxRequestEventArgs) Handles RadAjaxManager12.AjaxRequest
        lblError.Text = ""
        Dim strFilename As String
        Dim obj As New CSWorkFlow.Record_Attachments()
        If e.Argument = "Attachment" Then
            Dim dom As New XmlDocument
            Dim objDocumentMaster As New RALNETEC.BPAMS.NT_DocumentMaster
            Dim strXMLDocName As String = ""
            Dim strXMLDocPath As String = ""
            ' hdnGridXML holds HTML-encoded XML from the client grid. Only the children of the
            ' first "B" element are read, each as a file row with AttachedFileName and Path
            ' attributes.
            dom.LoadXml(System.Web.HttpUtility.HtmlDecode(hdnGridXML.Value))
            Dim nodes As XmlNodeList
            nodes = dom.GetElementsByTagName("B")
            If nodes.Count > 0 Then
                hidAllName.Value = ""
                hidAllPath.Value = ""
                Dim strFolderPath As String
                ' The folder is resolved once before the loop and shared by every row.
                strFolderPath = getFolderpath(MessageID)
                Dim elem As XmlElement
                For Each elem In nodes(0)
                    strXMLDocName = elem.GetAttribute("AttachedFileName")
                    strXMLDocPath = elem.GetAttribute("Path")
                    strFilename = elem.GetAttribute("Path")
                    ' A record is saved and a file copied for DWGPDF rows. For any other type, a
                    ' row is only added to the hidden name and path lists.
                    If sType = "DWGPDF" Then
                        ' The uploaded name must equal CheckName ignoring case, so "a1.PDF" passes
                        ' for "A1.pdf". The first mismatch leaves the whole handler, and rows
                        ' already saved in earlier iterations stay saved.
                        If UCase(strXMLDocName) <> UCase(CheckName) Then
                            lblError.Text = "Your File Name should be : " + System.Web.HttpUtility.HtmlEncode(CheckName) + " Only."
                            RadAjaxManager12.ResponseScripts.Add("Javascript:clkReloadGrid()")
                            Exit Sub
                        End If
                        If MessageID > 0 Then obj.ProposalId = iProposalId
                        obj.ReferenceId = iReferenceId
                        obj.RecordType = sRecordType
                        obj.RecordSubType = sRecordSubType

                        obj.AttachedFileName = strXMLDocName
                        obj.AttachedOn = System.DateTime.Now
                        If sType = "DWGPDF" Then
                            Dim strAre() As String
                            ' The path is expected as "\Doc\DocDepo\" plus a prefix, then "$_$",
                            ' then the name. For "\Doc\DocDepo\17$_$plan.pdf" in folder F, element
                            ' 1 is "plan.pdf" and Attachment becomes "\Proposal\F\plan.pdf".
                            strAre = Split(strXMLDocPath.Replace("\Doc\DocDepo\", ""), "$_$")
                            obj.Attachment = "\" + strFolderPath + "\" + strAre(1)
                        Else
                            obj.Attachment = "\" + strFolderPath + "\" + strXMLDocPath.Replace("\Doc\DocDepo\", "")
                        End If
                        Dim oFileInfo As System.IO.FileInfo
                        Dim strTempExtension As String
                        Try
                            ' FileInfo is built from the name only, just to read its extension. An
                            ' exception is swallowed.
                            oFileInfo = New System.IO.FileInfo(strXMLDocName)
                            obj.Extension = oFileInfo.Extension
                            strTempExtension = oFileInfo.Extension
                        Catch ex As Exception
                        End Try

                        obj.Save()
                        ' For PDFs, the uploaded file is also copied as
                        ' Proposal\<FolderPath>\<FileNo>.pdf, with slashes replaced by
                        ' underscores. For example, FileNo "BP/12\3" gives "BP_12_3.pdf", and
                        ' TempNo is used when FileNo is blank.
                        If strTempExtension.ToLower = ".pdf" Then
                            Dim strUploadPath As String
                            strUploadPath = Config_Session.UploadedFilePhysicalPath
                            Dim objDetails As New B_ProjectDetails
                            objDetails.GetDetailById(2, MessageID)
                            Dim strFolder As String = objDetails.FolderPath
                            Dim strFileN As String = objDetails.FileNo.Replace("\", "_").Replace("/", "_") + ".pdf"
                            If Trim(objDetails.FileNo) = "" Then strFileN = objDetails.TempNo.Replace("\", "_").Replace("/", "_") + ".pdf"
                            If Not Directory.Exists(strUploadPath & "Proposal\" + strFolder) Then Directory.CreateDirectory(strUploadPath & "Proposal\" + strFolder + "")
                            ' The copy happens only when the source resolves inside the upload
                            ' folder and exists. Otherwise the saved record stays but no file is
                            ' copied.
                            If BPAMSCommon.IsInsideUploadFolder(strUploadPath & "\" + strFilename) AndAlso File.Exists(strUploadPath & "\" + strFilename) Then
                                ' File.Copy without overwrite throws when the target exists, so an
                                ' earlier copy is deleted first.
                                If File.Exists(strUploadPath & "Proposal\" + strFolder + "\" + strFileN) Then
                                    File.Delete(strUploadPath & "Proposal\" + strFolder + "\" + strFileN)
                                    File.Copy(strUploadPath & "\" + strFilename, strUploadPath & "Proposal\" + strFolder + "\" + strFileN)
                                Else
                                    File.Copy(strUploadPath & "\" + strFilename, strUploadPath & "Proposal\" + strFolder + "\" + strFileN)
                                End If
                            End If
                        End If
                        RadAjaxManager12.ResponseScripts.Add("Javascript:clkReloadGrid()")

                    End If
                    ' Each name and path is prepended with a "$$$" separator, so the lists run
                    ' newest first with a trailing separator. For example, a.pdf then b.pdf gives
                    ' "b.pdf$$$a.pdf$$$".
                    hidAllName.Value = elem.GetAttribute("AttachedFileName") + "$$$" + hidAllName.Value
                    hidAllPath.Value = elem.GetAttribute("Path") + "$$$" + hidAllPath.Value
                    hidAttachId.Value = 0
                Next

            End If
        Else

        End If
        ' These checks run independently of the Attachment branch above.
        If e.Argument = "Download" Then
            GetDownload()
        End If
        If e.Argument = "Remove" Then
            GetRemove()
        End If
    End Sub
    ''' <summary>
    ''' hisRemove holds a relative path with "##" in place of backslashes. For example,
    ''' "Proposal##F##17$_$plan.pdf" becomes "Proposal\F\17$_$plan.pdf". The file is sent only if it
    ''' resolves inside the upload folder and exists.
    ''' </summary>
    Private Sub GetDownload()
        Dim Filename As String = hisRemove.Value.Replace("##", "\")
        Dim filePath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & "\" & Filename
        Dim filePaths As String = seConfigBPAMS.Config_Session.UploadedFilePAth & "\" & Filename
        If BPAMSCommon.IsInsideUploadFolder(filePath) AndAlso File.Exists(filePath) Then
            Dim objStreamReader As System.IO.FileInfo
            objStreamReader = New System.IO.FileInfo(filePath)
            If objStreamReader.Exists Then
                ' DWGPDF uses the name posted in hiddFileName. Other types take the text after the
                ' first "$_$" in the stored name, so those names must contain that marker.
                ' Response.End stops the request, so nothing after it runs.
                If sType = "DWGPDF" Then
                    Response.Clear()
                    Response.AddHeader("Content-Disposition", "attachment; filename=" & hiddFileName.Value)
                    Response.AddHeader("Content-Length", objStreamReader.Length.ToString)
                    Response.ContentType = "application/octet-stream"
                    Response.WriteFile(objStreamReader.FullName)
                    Response.End()
                Else

                    Response.Clear()
                    Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(IO.Path.GetFileName(filePath), "$_$")(1).ToString())
                    Response.AddHeader("Content-Length", objStreamReader.Length.ToString)
                    Response.ContentType = "application/octet-stream"
                    Response.WriteFile(objStreamReader.FullName)
                    Response.End()
                End If
            Else
                lblError.Text = "File Does not Exist!"
            End If
        Else
            lblError.Text = "File Does not Exist!"
        End If
    End Sub
    ''' <summary>
    ''' The physical file is deleted first. The database row is then removed only when
    ''' hidRemoveIndex is positive and the row belongs to this message. If the file is missing or
    ''' outside the upload folder, nothing changes and the grid is not reloaded.
    ''' </summary>
    Private Sub GetRemove()
        Dim Filename As String = hisRemove.Value.Replace("##", "\")
        Dim filePath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & "\" & Filename
        If BPAMSCommon.IsInsideUploadFolder(filePath) AndAlso File.Exists(filePath) Then
            File.Delete(filePath)
            Dim nodes As XmlNodeList
            Dim dom As New XmlDocument
            Dim objDocumentMaster As New RALNETEC.BPAMS.NT_DocumentMaster
            Dim strXMLDocName As String = ""
            Dim strXMLDocPath As String = ""
            dom.LoadXml(System.Web.HttpUtility.HtmlDecode(hdnGridXML.Value))
            nodes = dom.GetElementsByTagName("B")
            If nodes.Count > 0 Then
                Dim RecordAttachID As Integer = Val(hidRemoveIndex.Value)
                If RecordAttachID > 0 Then
                    ' With an empty sType, the AttachID must appear among the message's approved
                    ' drawings. Otherwise the record attachment's ReferenceId must equal
                    ' MessageID.
                    If sType = String.Empty Then
                        Dim objAttachment As New CSMsgFLow.Attachment
                        If CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageID).Tables(0).Select("AttachID = " & RecordAttachID).Length > 0 Then objAttachment.DeleteAttachmentByAttachId(RecordAttachID)
                    Else
                        Dim objAttachment As New CSWorkFlow.Record_Attachments
                        If objAttachment.GetRecordAttachmentById(RecordAttachID).ReferenceId = MessageID Then objAttachment.DeleteByRecordAttachID(RecordAttachID, "")
                    End If
                End If
                ' The lists are cleared so the reloaded grid rebuilds them from scratch.
                hidAllPath.Value = ""
                hidAllName.Value = ""
                hidAttachId.Value = ""
            End If
            RadAjaxManager12.ResponseScripts.Add("Javascript:clkReloadGrid()")
        End If
    End Sub
    ''' <summary>
    ''' The buttons run the same logic as the matching AJAX arguments.
    ''' </summary>
    Protected Sub Download_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Download.Click
        GetDownload()
    End Sub
    Protected Sub Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Remove.Click

        GetRemove()
    End Sub

    ''' <summary>
    ''' This returns "Proposal\" plus the project's FolderPath, loaded with the same
    ''' GetDetailById(2, ...) call the PDF copy uses. That keeps the saved Attachment path and the
    ''' copy target in the same folder.
    ''' </summary>
    Private Function getFolderpath(ByVal msgid As Integer) As String
        Dim objProjectDetails As New B_ProjectDetails
        objProjectDetails.GetDetailById(2, msgid)
        If Not objProjectDetails Is Nothing Then
            Return "Proposal\" + objProjectDetails.FolderPath
        End If
    End Function


End Class
