Imports System.IO
Imports System.Web
Imports Telerik.WebControls
Imports System.Xml
Imports RALNETEC.BPAMS

Partial Public Class TG_Athmt
    Inherits System.Web.UI.Page

#Region "Properties"
    ''' <summary>
    ''' Organisation short name read from session on the first load only; page fields are rebuilt
    ''' for each request, so it is empty on postbacks.
    ''' </summary>
    Dim strOrgShortName As String
    ''' <summary>
    ''' Message state loaded from CSMsgFLow.Message in Page_Load; when proposal state checking is
    ''' on, 0 is the only state that keeps the attach row visible.
    ''' </summary>
    Dim iStateval As Integer

    ''' <summary>
    ''' The Integer properties convert the raw query value with CType: a missing key gives Nothing,
    ''' which converts to 0, while non-numeric text throws. The String properties return Nothing
    ''' when the key is absent.
    ''' </summary>
    Public ReadOnly Property MessageID() As Integer
        Get
            Return CType(Request.QueryString("iMessageID"), Integer)
        End Get
    End Property

    Public ReadOnly Property bDisable() As String
        Get
            Return Request.QueryString("bDisable")
        End Get
    End Property

    Public ReadOnly Property iAttachCount() As Integer
        Get
            Return CType(Request.QueryString("iAttachCount"), Integer)
        End Get
    End Property

    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("sError")
        End Get
    End Property


    Public ReadOnly Property iVal() As Integer
        Get
            Return CType(Request.QueryString("iVal"), Integer)
        End Get
    End Property

    Public ReadOnly Property bSingleAttachment() As String
        Get
            Return Request.QueryString("bSingleAttachment")
        End Get
    End Property

    Public ReadOnly Property sType() As String
        Get
            Return Request.QueryString("sType")
        End Get
    End Property

    Public ReadOnly Property iCondID() As String
        Get
            Return Request.QueryString("iCondID")
        End Get
    End Property

    Public ReadOnly Property iSubCategory() As String
        Get
            Return Request.QueryString("iSubCategory")
        End Get
    End Property

    Public ReadOnly Property iResubmit() As Integer
        Get
            Return CType(Request.QueryString("iResubmit"), Integer)
        End Get
    End Property


    Public ReadOnly Property iShowMessage() As String
        Get
            Return Request.QueryString("iShowMessage")
        End Get
    End Property

    Public ReadOnly Property GroupName() As String
        Get
            Return Request.QueryString("GroupName")
        End Get
    End Property

    Public ReadOnly Property sRecordType() As String
        Get
            Return Request.QueryString("sRecordType")
        End Get
    End Property
    Public ReadOnly Property sRecordSubType() As String
        Get
            Return Request.QueryString("sRecordSubType")
        End Get
    End Property
#End Region


    ''' <summary>
    ''' IniPage runs on every request, before the IsPostBack test. All other setup happens only on
    ''' the first load, and later steps override earlier ones, so the order of the visibility checks
    ''' below decides the final state of trBtmAttach.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
        Dim msg = New CSMsgFLow.Message
        If Not IsPostBack Then
            strOrgShortName = CType(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.OrgShortName), String)
            hidAttachPagePath.Value = "CommonAttachmentFiles.aspx?ival=" + CType(iVal, String)
            hidMessageID.Value = CType(MessageID, String)
            hidResubmit.Value = CType(iResubmit, String)
            hidDisable.Value = bDisable
            hidDwgType.Value = LCase(sType)
            hidRecordType.Value = sRecordType
            hidRecordSubType.Value = sRecordSubType
            hidAttachCount.Value = CType(Val(iAttachCount), String)
            If MessageID > 0 Then
                ' A bSingleAttachment of "true" (any case, trimmed) clears the table style and the
                ' label; any other value falls through to the same sType choice as a missing flag.
                If bSingleAttachment IsNot Nothing Then
                    If bSingleAttachment.ToLower.Trim = "true" Then
                        Table4.Attributes.Add("class", "")
                        lblGroupName.Text = ""
                    Else
                        ' A missing sType is Nothing, which VB string comparison treats as equal
                        ' to String.Empty, so it also takes the AutoCAD branch and loads the
                        ' extension setting.
                        If sType = String.Empty Then
                            lblGroupName.Text = "AutoCAD File"
                            fillAttachmentDetails()
                        Else
                            lblGroupName.Text = "Notesheet Files"
                        End If
                    End If
                Else
                    If sType = String.Empty Then
                        lblGroupName.Text = "AutoCAD File"
                        fillAttachmentDetails()
                    Else
                        lblGroupName.Text = "Notesheet Files"
                    End If
                End If
                If bDisable IsNot Nothing Then
                    If bDisable.ToLower.Trim = "true" Then
                        trBtmAttach.Visible = False
                        ' If hisRemove is empty, the candidate path is the upload root itself,
                        ' which IsInsideFolder rejects, so no file is deleted.
                        GetRemove()
                        If sError IsNot Nothing Then
                            If (Not sError.Trim = "") Then
                                ' The caller's error text is HTML-encoded before display; an empty
                                ' or missing sError falls back to the fixed message.
                                lblError.Text = HttpUtility.HtmlEncode(sError)
                            Else
                                lblError.Text = "You cannot Attach and Remove."
                            End If
                        Else
                            lblError.Text = "You cannot Attach and Remove."
                        End If
                    End If
                End If
            End If

            ' Hides the attach row when the user's assigned ID equals the configured DCRCellID;
            ' Val turns a missing or non-numeric setting into 0.
            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AssignedID) = Val(seConfigBPAMS.Config_Session.GetConfigValue("DCRCellID")) Then
                trBtmAttach.Visible = False
            End If
            If iShowMessage = "0" Then
                lblError.Visible = False
            End If
            ' GroupName overrides any label set above, and Nothing compares equal to String.Empty,
            ' so an absent key keeps the earlier label. The label gets encoded text, the hidden
            ' field the raw value.
            If GroupName <> String.Empty Then
                lblGroupName.Text = HttpUtility.HtmlEncode(GroupName)
                Me.HidGroupLabel.Value = GroupName
            End If
            ' This block runs last and sets the final visibility. When ChkProposalState is 0 or
            ' not numeric, the row is shown again even if bDisable or the DCR cell check hid it.
            ' With checking on, the row is shown only for a message in state 0; for any other
            ' state it is hidden and GetRemove runs. With checking on but MessageID 0, the earlier
            ' visibility stands.
            If iVal = 3 Then
                trBtmAttach.Visible = False
            Else
                If Val(seConfigBPAMS.Config_Session.GetConfigValue("ChkProposalState")) > 0 Then
                    If MessageID > 0 Then
                        msg.GetMessageById(MessageID)
                        iStateval = msg.State
                        If iStateval = 0 Then
                            trBtmAttach.Visible = True
                        Else
                            trBtmAttach.Visible = False
                            GetRemove()
                        End If
                    End If
                Else
                    trBtmAttach.Visible = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the UseExtension setting into hidExtensionID; it is called only on the branches where
    ''' sType is empty.
    ''' </summary>
    Sub fillAttachmentDetails()
        Dim ExID As String
        ExID = seConfigBPAMS.Config_Session.GetConfigValue("UseExtension")
        hidExtensionID.Value = ExID
    End Sub

    ''' <summary>
    ''' For the "Attachment" argument, rebuilds the name and path lists from the grid XML in
    ''' hdnGridXML, which arrives HTML-encoded and is decoded before parsing. Any other argument
    ''' only clears the error label.
    ''' </summary>
    Private Sub RadAjaxManager12_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager12.AjaxRequest
        lblError.Text = ""
        If e.Argument = "Attachment" Then

            Dim xml = New XmlDocument
            ' With no resolver, the parser does not fetch external DTDs or entities named in the
            ' posted XML.
            xml.XmlResolver = Nothing
            Dim DM As New NT_DocumentMaster
            Dim strname As String = ""
            Dim strpath As String = ""
            xml.LoadXml(HttpUtility.HtmlDecode(hdnGridXML.Value))
            Dim m_nodelist As XmlNodeList = xml.GetElementsByTagName("B")
            If m_nodelist.Count > 0 Then
                hidAllName.Value = ""
                hidAllPath.Value = ""
                ' Only the children of the first B element are read. Each value is prepended with
                ' a "$$$" separator, so children a and b give "b$$$a$$$": reversed order with a
                ' trailing separator.
                For Each m_node As XmlElement In m_nodelist(0)
                    strname = m_node.GetAttribute("AttachedFileName")
                    strpath = m_node.GetAttribute("Path")
                    hidAllName.Value = m_node.GetAttribute("AttachedFileName") + "$$$" + hidAllName.Value
                    hidAllPath.Value = m_node.GetAttribute("Path") + "$$$" + hidAllPath.Value
                    hidAttachId.Value = CStr(0)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Streams the file named in hisRemove from the upload folder. "##" in the posted value stands
    ''' for a path separator, so "12##x$_$plan.dwg" becomes 12\x$_$plan.dwg.
    ''' </summary>
    Private Sub GetDownload()
        Dim filename As String
        Dim actualpath As String

        Dim firstpath As String = hisRemove.Value.Replace("##", "\")
        filename = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath + "\" + firstpath
        actualpath = seConfigBPAMS.Config_Session.UploadedFilePAth + "\" + firstpath

        ' The containment check runs before any file access, so a value whose ".." segments
        ' resolve outside the upload root is reported as missing.
        If IsInsideFolder(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath, filename) AndAlso File.Exists(filename) Then
            Dim objFile As New System.IO.FileInfo(filename)
            If objFile.Exists Then
                Response.Clear()
                ' The browser is offered the text after the first "$_$" in the saved name, so
                ' "x$_$plan.dwg" downloads as plan.dwg. A name without "$_$" has no index 1 and
                ' throws.
                Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(System.IO.Path.GetFileName(filename), "$_$")(1).ToString)
                Response.AddHeader("Content-Length", objFile.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(objFile.FullName)
                ' Response.End stops the page here, so no page markup is appended after the file
                ' bytes.
                Response.End()
            Else
                lblError.Text = "File Does not Exist!"
            End If
        Else
            lblError.Text = "File Does not Exist!"
        End If

    End Sub

    ''' <summary>
    ''' Deletes the file named in hisRemove, then deletes the database record whose ID is in
    ''' hidRemoveIndex, and clears the hidden name, path and ID values.
    ''' </summary>
    Private Sub GetRemove()
        Dim RemovePath As String
        Dim firstpath As String = hisRemove.Value.Replace("##", "\")
        RemovePath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath + "\" + firstpath
        If IsInsideFolder(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath, RemovePath) AndAlso File.Exists(RemovePath) Then
            File.Delete(RemovePath)
            Dim xml = New XmlDocument
            xml.XmlResolver = Nothing
            Dim DM As New NT_DocumentMaster
            Dim strname As String = ""
            Dim strpath As String = ""
            xml.LoadXml(HttpUtility.HtmlDecode(hdnGridXML.Value))
            Dim m_nodelist As XmlNodeList = xml.GetElementsByTagName("B")
            If m_nodelist.Count > 0 Then


                ' Val yields 0 for empty or non-numeric text, which skips the database delete.
                Dim iattachid As Integer = CInt(Val(hidRemoveIndex.Value))
                If iattachid > 0 Then
                    ' A record is deleted only if it belongs to this message. For drawings, the
                    ' AttachID must appear among the approved drawings of MessageID; for other
                    ' types, the record attachment's ReferenceId must equal MessageID.
                    If sType = String.Empty Then
                        Dim attachment As New CSMsgFLow.Attachment
                        If CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageID).Tables(0).Select("AttachID = " & iattachid).Length > 0 Then attachment.DeleteAttachmentByAttachId(iattachid)
                    Else
                        Dim recordAttachments As New CSWorkFlow.Record_Attachments
                        If recordAttachments.GetRecordAttachmentById(iattachid).ReferenceId = MessageID Then recordAttachments.DeleteByRecordAttachID(iattachid, "")
                    End If

                End If
                hidAllPath.Value = ""
                hidAllName.Value = ""
                hidAttachId.Value = ""
            End If


        End If
    End Sub


    ''' <summary>
    ''' Returns True only when candidate resolves strictly inside basePath. The root is normalised
    ''' and forced to end in a separator, so "D:\Up" does not match "D:\Uploads\f", and the length
    ''' test rejects the root itself. For base "D:\Up", "D:\Up\..\web.config" resolves to
    ''' "D:\web.config" and fails. Any path that GetFullPath rejects lands in the Catch and returns
    ''' False.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal basePath As String, ByVal candidate As String) As Boolean
        Try
            Dim root As String = Path.GetFullPath(basePath + "\")
            If Not root.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                root = root + Path.DirectorySeparatorChar
            End If
            Dim full As String = Path.GetFullPath(candidate)
            Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase) AndAlso full.Length > root.Length
        Catch ex As Exception
            Return False
        End Try
    End Function

    Protected Sub Download_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Download.Click
        GetDownload()
    End Sub

    Protected Sub Remove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Remove.Click
        GetRemove()
    End Sub

End Class
