Imports System.IO
Imports seConfigBPAMS
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Telerik.WebControls
Imports System.Drawing
Imports System.Web.UI.Page
Imports System.Math
Partial Public Class CommonAttachmentFiles
    Inherits System.Web.UI.Page
    Private objInputFile As RadUpload

    Private objTextBox As TextBox
    ''' <summary>
    ''' Raw value of the iProposalID query-string entry; it is Nothing when the entry is absent,
    ''' because no default is applied here.
    ''' </summary>
    Public ReadOnly Property ProposalID() As String
        Get
            Return Request.QueryString("iProposalID")
        End Get
    End Property
    ''' <summary>
    ''' Raw ival query-string entry that selects the allowed-extension rule in both SetLable and
    ''' CheckFileExtension; it is compared with integer cases, and any value that matches none of
    ''' them falls through to the .dwg-only rule.
    ''' </summary>
    Public ReadOnly Property iVal() As String
        Get
            Return Request.QueryString("ival")
        End Get
    End Property
    ''' <summary>
    ''' Modal query-string entry that picks how the result reaches the caller after upload: 1 and 2
    ''' build a script for the opener window, and any other value goes to CloseWindow.
    ''' </summary>
    Public ReadOnly Property iType() As String
        Get
            Return Request.QueryString("Modal")
        End Get
    End Property
    ''' <summary>
    ''' Dotted name of a function on window.opener to call with the result, such as "app.ui.done";
    ''' it yields "" instead of Nothing so callers can test it against "" directly.
    ''' </summary>
    Public ReadOnly Property sBackFuntion() As String
        Get
            If Not Request.QueryString("sBackFuntion") Is Nothing Then
                Return Request.QueryString("sBackFuntion")
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Caller's button ID, appended to the callback argument only in Modal=2; it yields "" when
    ''' absent.
    ''' </summary>
    Public ReadOnly Property sButtonID() As String
        Get
            If Not Request.QueryString("sButtonID") Is Nothing Then
                Return Request.QueryString("sButtonID")
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Runs on every request, so the error label and txtIval are refreshed from the query string
    ''' even on postback, while the hint text is chosen only on the first load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        ' HtmlEncode makes an error message that came back in the query string render as text
        ' rather than markup.
        lblError.Text = Server.HtmlEncode(Request.QueryString("error"))
        ' Mirrors ival into a field on the page so the value is available there after postback.
        txtIval.Value = iVal
        If Not IsPostBack Then
            Call SetLable()
        End If

    End Sub
    ''' <summary>
    ''' Chooses the hint for the current ival, then lets a non-blank error from the query string
    ''' replace it. For example, ?ival=6 shows "Please Attach only .PDF files", while
    ''' ?ival=6&amp;error=X shows X.
    ''' </summary>
    Private Sub SetLable()
        Dim strText As String = ""
        ' The colour is set before the error override, so a returned error message is also shown
        ' in blue.
        lblError.ForeColor = System.Drawing.Color.Blue

        Select Case iVal
            Case 1
                strText = "Please Attach only .pdf or .JPG Files"
            Case 2
                strText = "Please Attach .dwg or .pdf or .JPG or .gif Files"
            Case 3
                strText = "Please Attach only .DWG or .DCR Files"
            Case 4
                strText = "Please Attach only .PDF or .DOC files"
            Case 5
                strText = "Please Attach only .GIF , .JPG or .PDF files"
            Case 6
                strText = "Please Attach only .PDF files"
            Case 7
                strText = "Please Attach only .XML files"
            Case 8
                strText = "Please Attach only .PDF, .Docx, .Xlsx, .Xls, .Jpg, .Gif, .Bmp, .Png  or .DOC files"
            Case 9
                strText = "Please Attach only .RAR,.ZIP,.PDF, .Docx, .Xlsx, .Xls, .Jpg, .Gif, .Bmp, .Png  or .DOC files"
            Case 10
                strText = "Please Attach only .JPG,.GIF,.PNG or .BMP files"
            Case 11
                strText = "Please Attach only .PDF or .DOC or .DOCX files"
            Case 12
                strText = "Please Attach only .RAR or.ZIP files"
            Case 13
                strText = "Please Attach only .PDF, .Docx, .Jpg, .Gif, .Bmp, .Png  or .DOC files"
            Case 14
                strText = "Please Attach only .JPG,.GIF,.PNG,.BMP or .PDF files"
            Case 15
                strText = "Please Attach only .RAR, .ZIP, .PDF  files"
            Case 16
                strText = "Please Attach only .MP4 or .AVI files"
            Case 17
                strText = "Please Attach only .PNG files"
            Case 18
                strText = "Please Attach only .HTML files"
            Case Else
                strText = "Please Attach .DWG files only."
        End Select
        lblError.Text = strText
        ' An error that is empty or only whitespace leaves the hint in place.
        If Request.QueryString("error") IsNot Nothing Then
            If Trim(Request.QueryString("error")) <> "" Then
                lblError.Text = Server.HtmlEncode(Request.QueryString("error"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any rejection is a Response.Redirect back to this page carrying the message and ival.
    ''' Redirect(url) ends the response, so later checks, the rest of the batch and the save never
    ''' run for a refused upload.
    ''' </summary>
    Private Sub CheckFileExtension(ByVal sExtensionType As String, ByVal sfileName As String, _
      ByVal sCotentType As String, ByVal dContentLength As Double)
        Dim strMsg As String

        Dim strSize As String
        ' A refused file brings the popup back with the caller's other settings (Modal, sBackFuntion, ...),
        ' so the next file picked goes back to the caller as the first would.
        Dim qKeep As NameValueCollection = HttpUtility.ParseQueryString(Request.Url.Query)
        ' error and ival are dropped because each redirect adds its own. sKeep starts with "&" so
        ' it can follow them; for example, "?ival=6&Modal=1&error=old" gives "&Modal=1".
        qKeep.Remove("error")
        qKeep.Remove("ival")
        Dim sKeep As String = "&" & qKeep.ToString()
        ' The size limit applies to any .MP4 or .AVI file whatever ival is, and it is checked
        ' before the type rules. The CheckMP3Size setting is in megabytes: "50" gives 50*1024*1024
        ' = 52,428,800 bytes, so a 60 MB file is refused. A missing, empty, zero or non-numeric
        ' setting means no limit, because Val returns 0 for text it cannot read.
        If sExtensionType.ToUpper = ".MP4" Or sExtensionType.ToUpper = ".AVI" Then
            strSize = seConfigBPAMS.Config_Session.GetConfigValue("CheckMP3Size")
            If strSize <> "" And strSize IsNot Nothing Then
                If Val(strSize) > 0 Then
                    If (dContentLength > Val(strSize) * 1024 * 1024) Then
                        strMsg = "Please Attach only .MP4 or .AVI files less than " & strSize & " MB"
                        Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=" & iVal & sKeep)
                    Else
                    End If
                End If
            End If
        End If
        ' Each case refuses the file when its extension matches none of the listed ones. The
        ' extension is compared in its dot-prefixed form and upper- or lower-cased first, so
        ' ".Pdf" passes the ival=6 rule.
        Select Case iVal
            Case 1
                If sExtensionType.ToLower <> ".pdf" And sExtensionType.ToUpper <> ".JPG" Then
                    strMsg = "Please Attach only .pdf or .JPG Files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=1" & sKeep)
                Else
                End If
            Case 2
                If sExtensionType.ToLower <> ".dwg" And sExtensionType.ToLower <> ".pdf" And sExtensionType.ToUpper <> ".JPG" And sExtensionType.ToUpper <> ".GIF" Then
                    strMsg = "Please Attach .dwg or .pdf or .JPG or .gif Files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=2" & sKeep)
                Else
                End If
            Case 3
                If sExtensionType.ToLower <> ".dwg" And sExtensionType.ToLower <> ".dcr" Then
                    strMsg = "Please Attach only .DWG or .DCR Files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=3" & sKeep)
                Else
                End If

            Case 4
                If sExtensionType.ToUpper <> ".PDF" And sExtensionType.ToUpper <> ".DOC" Then
                    strMsg = "Please Attach only .PDF or .DOC files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=4" & sKeep)
                End If
            Case 5
                If sExtensionType.ToUpper <> ".GIF" And sExtensionType.ToUpper <> ".JPG" And sExtensionType.ToUpper <> ".PDF" Then
                    strMsg = "Please Attach only .GIF , .JPG or .PDF files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=5" & sKeep)
                Else
                End If
            Case 6
                If sExtensionType.ToUpper <> ".PDF" Then
                    strMsg = "Please Attach only .PDF files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=6" & sKeep)
                Else
                End If
            Case 7
                If sExtensionType.ToUpper <> ".XML" Then
                    strMsg = "Please Attach only .XML files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=7" & sKeep)
                Else
                End If
            Case 8
                If sExtensionType.ToUpper <> ".PDF" And sExtensionType.ToUpper <> ".DOC" _
                 And sExtensionType.ToUpper <> ".DOCX" And sExtensionType.ToUpper <> ".XLSX" _
                 And sExtensionType.ToUpper <> ".JPG" And sExtensionType.ToUpper <> ".GIF" And sExtensionType.ToUpper <> ".BMP" And sExtensionType.ToUpper <> ".PNG" _
                 And sExtensionType.ToUpper <> ".XLS" Then
                    strMsg = "Please Attach only .PDF, .Docx, .Xlsx, .Xls, .Jpg, .Gif, .Bmp, .Png  or .DOC files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=8" & sKeep)
                Else
                End If
            Case 9
                If sExtensionType.ToUpper <> ".PDF" And sExtensionType.ToUpper <> ".DOC" _
                  And sExtensionType.ToUpper <> ".DOCX" And sExtensionType.ToUpper <> ".XLSX" _
                  And sExtensionType.ToUpper <> ".JPG" And sExtensionType.ToUpper <> ".GIF" And sExtensionType.ToUpper <> ".BMP" And sExtensionType.ToUpper <> ".PNG" _
                  And sExtensionType.ToUpper <> ".XLS" And sExtensionType.ToUpper <> ".RAR" And sExtensionType.ToUpper <> ".ZIP" Then
                    strMsg = "Please Attach only .RAR, .ZIP, .PDF, .Docx, .Xlsx, .Xls, .Jpg, .Gif, .Bmp, .Png  or .DOC files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=9" & sKeep)
                Else
                End If
            Case 10
                If sExtensionType.ToUpper <> ".GIF" And sExtensionType.ToUpper <> ".JPG" And sExtensionType.ToUpper <> ".PNG" And sExtensionType.ToUpper <> ".BMP" Then
                    strMsg = "Please Attach only .JPG,.GIF,.PNG or .BMP files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=10" & sKeep)
                Else
                End If
            Case 11
                If sExtensionType.ToUpper <> ".PDF" And sExtensionType.ToUpper <> ".DOC" _
                  And sExtensionType.ToUpper <> ".DOCX" Then
                    strMsg = "Please Attach only .PDF or .DOC or .DOCX files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=11" & sKeep)
                Else
                End If
            Case 12
                If sExtensionType.ToUpper <> ".RAR" And sExtensionType.ToUpper <> ".ZIP" Then
                    strMsg = "Please Attach only .RAR or .ZIP files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=12" & sKeep)
                Else
                End If
            Case 13
                If sExtensionType.ToUpper <> ".PDF" And sExtensionType.ToUpper <> ".DOC" _
                  And sExtensionType.ToUpper <> ".DOCX" And sExtensionType.ToUpper <> ".JPG" _
                  And sExtensionType.ToUpper <> ".GIF" And sExtensionType.ToUpper <> ".BMP" And sExtensionType.ToUpper <> ".PNG" Then
                    strMsg = "Please Attach only .PDF, .Docx, .Xlsx, .Xls, .Jpg, .Gif, .Bmp, .Png  or .DOC files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=13" & sKeep)
                Else
                End If
            Case 14
                If sExtensionType.ToUpper <> ".GIF" And sExtensionType.ToUpper <> ".JPG" And sExtensionType.ToUpper <> ".PNG" _
                And sExtensionType.ToUpper <> ".BMP" And sExtensionType.ToUpper <> ".PDF" Then
                    strMsg = "Please Attach only .JPG,.GIF,.PNG,.BMP or .PDF files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=14" & sKeep)
                Else
                End If
            Case 15
                If sExtensionType.ToUpper <> ".PDF" And sExtensionType.ToUpper <> ".RAR" And sExtensionType.ToUpper <> ".ZIP" Then
                    strMsg = "Please Attach only .RAR, .ZIP, .PDF files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=15" & sKeep)
                Else
                End If
            Case 16
                If sExtensionType.ToUpper <> ".MP4" And sExtensionType.ToUpper <> ".AVI" Then
                    strMsg = "Please Attach only  .MP4 or .AVI files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=16" & sKeep)
                Else
                End If
            Case 17
                If sExtensionType.ToUpper <> ".png" And sExtensionType.ToUpper <> ".PNG" Then
                    strMsg = "Please Attach only .PNG files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=17" & sKeep)
                Else
                End If
            Case 18
                If sExtensionType <> ".html" And sExtensionType.ToUpper <> ".HTML" And sExtensionType <> ".htm" And sExtensionType.ToUpper <> ".HTM" Then
                    strMsg = "Please Attach only .HTML files"
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & "&ival=18" & sKeep)
                Else
                End If
            ' This redirect carries no ival, so the returned page also falls back to the .dwg
            ' rule.
            Case Else
                If sExtensionType.ToLower <> ".dwg" Then
                    strMsg = "Please Attach .DWG files only."
                    Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & sKeep)
                End If
        End Select

        ' A .dwg file must also pass this check, which runs after the ival rule. The
        ' browser-reported content type must be exactly "application/octet-stream", and the
        ' comparison is case-sensitive.
        If sExtensionType.ToLower = ".dwg" Then
            If sCotentType <> "application/octet-stream" Then
                strMsg = "Content Type Of file Is Not Proper."
                Response.Redirect("CommonAttachmentFiles.aspx?error=" & strMsg & sKeep)
            End If
        End If
    End Sub


    Private Shared Function ScriptText(ByVal sValue As String, ByVal bEscapeBackslash As Boolean) As String
        Dim sb As New System.Text.StringBuilder
        If sValue Is Nothing Then Return ""
        For Each c As Char In sValue
            Select Case c
                Case "\"c
                    If bEscapeBackslash Then
                        sb.Append("\\")
                    Else
                        sb.Append(c)
                    End If
                Case "'"c, """"c, "<"c, ">"c, "&"c, ChrW(10), ChrW(13), ChrW(&H2028), ChrW(&H2029)
                    sb.Append("\u").Append(AscW(c).ToString("x4"))
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Builds a statement that walks window.opener along the dotted path and calls its last member
    ''' with one argument. For "app.ui.done", o ends as opener.app.ui and then o["done"](a) runs.
    ''' sArgument is placed in the quotes as given, so callers pass it through ScriptText first.
    ''' </summary>
    Private Shared Function OpenerCall(ByVal sFunction As String, ByVal sArgument As String) As String
        Return "(function(o,p,a){for(var i=0;i<p.length-1;i++){o=o[p[i]];}o[p[p.length-1]](a);})(window.opener,'" & _
            ScriptText(sFunction, True) & "'.split('.'),'" & sArgument & "');"
    End Function

    ''' <summary>
    ''' Finds the first free name in the upload target folder by appending a counter that starts at
    ''' 1, so report.pdf is saved as report1.pdf, or as report2.pdf if report1.pdf already exists,
    ''' and so on.
    ''' </summary>
    Private Sub RadUpload1_FileExists(ByVal sender As Object, ByVal e As Telerik.WebControls.UploadedFileEventArgs)
        Dim counter As Integer = 1

        Dim objUploadedFile As UploadedFile = e.UploadedFile
        Dim destinationDirectory As String = Server.MapPath(Radupload1.TargetFolder)
        Dim newPath As String = Path.Combine(destinationDirectory, objUploadedFile.GetNameWithoutExtension & CStr(counter) & objUploadedFile.GetExtension)

        While File.Exists(newPath)
            counter = counter + 1
            newPath = Path.Combine(destinationDirectory, objUploadedFile.GetNameWithoutExtension & CStr(counter) & objUploadedFile.GetExtension)
        End While

        ' Once we are here the new file name is OK and not in use
        objUploadedFile.SaveAs(newPath)
    End Sub
    ''' <summary>
    ''' Keeps view state in Session rather than in the page, under a key carried in a hidden field.
    ''' A new 32-hex-digit GUID is made on first render and posted back afterwards, so each open
    ''' popup reuses its own single Session entry.
    ''' </summary>
    Protected Overrides Sub SavePageStateToPersistenceMedium(ByVal viewState As Object)
        Dim sKey As String = Request.Form("__AttachmentStateKey")
        If String.IsNullOrEmpty(sKey) Then sKey = System.Guid.NewGuid().ToString("N")
        Session("AttachmentFiles" & sKey) = viewState
        ClientScript.RegisterHiddenField("__AttachmentStateKey", sKey)
    End Sub

    Protected Overrides Function LoadPageStateFromPersistenceMedium() As Object
        ' Reads the entry written under the posted key; the Session indexer returns Nothing if the
        ' entry is no longer there.
        Return Session("AttachmentFiles" & Request.Form("__AttachmentStateKey"))
    End Function
    ''' <summary>
    ''' Ensures the DocDepo folder exists, validates every posted file, then saves each one and
    ''' builds a "names##paths" string that is returned to the opener.
    ''' </summary>
    Private Sub lnkSubmitID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkSubmitID.Click
        Dim objRadUploadContext As RadUploadContext = RadUploadContext.Current
        Dim objFileName As fnCommon = New fnCommon

        Dim objgetAttach As fnCommon = New fnCommon

        Dim intcnt As Double
        Dim intColumnWidth As Integer

        Dim sPhysicalPath As String

        Dim sFolderName As String
        Dim DocPath As String
        intcnt = 0
        sPhysicalPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath()
        sFolderName = "Doc\DocDepo"
        Try
            DocPath = sPhysicalPath & "\" & sFolderName
            If Not Directory.Exists(DocPath) Then
                Directory.CreateDirectory(DocPath)
            End If
        Catch ex As Exception
        End Try
        ' Validating the whole batch before any save means one refused file redirects before
        ' anything is written to disk.
        For Each objFile As UploadedFile In Radupload1.UploadedFiles
            CheckFileExtension(objFile.GetExtension, objFile.FileName, objFile.ContentType, objFile.ContentLength)
        Next
        For Each objFile As UploadedFile In Radupload1.UploadedFiles
            Dim sContentType As String = objFile.ContentType
            CheckFileExtension(objFile.GetExtension, objFile.FileName, objFile.ContentType, objFile.ContentLength)
            intcnt = intcnt + 1
            Dim objLinks As New HyperLink
            Dim FileName As String = objFile.GetName()
            Dim rnd As New Random
            Dim iRandValue As Integer = rnd.Next()
            Dim sSavePath As String
            ' The returned path is relative: it is appended to sPhysicalPath for SaveAs and is
            ' also the form reported back to the caller.
            sSavePath = objgetAttach.getAttachmentPath(sPhysicalPath, sFolderName, FileName, iRandValue)
            rnd = Nothing
            Dim strSavePath As String = sSavePath
            Dim strFileName As String = objFile.GetName()
            Dim labelurl As New HyperLink
            objTextBox = New TextBox
            ' Backslashes are doubled once so that, after the JavaScript literal is read, the
            ' caller sees single backslashes; ScriptText is later called with False so they are
            ' not doubled again.
            objTextBox.Text = Replace(sSavePath, "\", "\\")
            objFile.SaveAs(sPhysicalPath & sSavePath)
            ' Overwritten for each file, so after the loop it holds only the last file's name,
            ' which is the one used when a single file was sent.
            lblFileName.Text = objFile.GetName()
            Dim sFilePath As String = Replace(sSavePath, "\", "\\")
            ' Collects every save path joined by "$#$", so two files give "p1$#$p2".
            If lblFilesavepath.Text = "" Then
                lblFilesavepath.Text = sFilePath
            Else
                lblFilesavepath.Text = lblFilesavepath.Text & "$#$" & sFilePath

            End If
            Dim sExtensiontype = objFile.GetExtension

        Next
        ' Builds the comma-separated name and path lists. With two files, the first pass finds
        ' hideFileName empty and sets it to name1. The second pass forms "name1$#$name2" and turns
        ' it into "name1,name2", and a third file extends this to "name1,name2,name3". The path
        ' list is simply the collected paths with every "$#$" made a comma.
        For Each objFile As UploadedFile In Radupload1.UploadedFiles

            If lblFileName.Text <> "" Then
                ' intcnt counts the files saved by the loop above, so 1 means a single upload.
                If intcnt = 1 Then
                    hideFileName.Value = lblFileName.Text
                    hidFilePath.Value = lblFilesavepath.Text
                Else
                    Dim hidNames As String = hideFileName.Value & "$#$" & objFile.GetName()
                    If hideFileName.Value = "" Then
                        hideFileName.Value = objFile.GetName()
                    Else
                        hideFileName.Value = Replace(hidNames, "$#$", ",")
                    End If
                    hidFilePath.Value = Replace(lblFilesavepath.Text, "$#$", ",")
                End If
            End If

        Next
        ' Cleared so the collected paths are not kept in view state and added to on the next
        ' submit.
        lblFilesavepath.Text = ""
        Dim strmsg As String
        ' iType is the raw query-string text, converted for a numeric comparison here. With a back
        ' function set, the opener function receives "names##paths" and the popup closes; without
        ' one, clkclose receives the same string.
        If iType = 1 Then
            strmsg = "<script language=javascript>"
            If Not sBackFuntion = "" Then
                strmsg += vbCrLf + OpenerCall(sBackFuntion, ScriptText(hideFileName.Value & "##" & hidFilePath.Value, False))
                strmsg += vbCrLf + "window.close();" + vbCrLf + "</script>"
            Else
                strmsg += vbCrLf + "clkclose('" & ScriptText(hideFileName.Value & "##" & hidFilePath.Value, False) & "');" + vbCrLf + "</script>"
            End If
            ' The key "End" registers this script once, and it runs when the page loads after this
            ' postback.
            Page.RegisterStartupScript("End", strmsg)
        ElseIf iType = 2 Then
            Dim Btnmsg As String
            Btnmsg = "<script language=javascript>"
            If sBackFuntion <> "" Then
                ' Modal=2 sends "names##paths@t" followed by the button ID, so the callback can
                ' tell which button started the upload. The ID is escaped with backslash doubling
                ' because it was not doubled earlier.
                Btnmsg += vbCrLf + OpenerCall(sBackFuntion, ScriptText(hideFileName.Value & "##" & hidFilePath.Value, False) & "@t" & ScriptText(sButtonID, True))
                Btnmsg += vbCrLf + "window.close();" + vbCrLf + "</script>"
            Else
                Btnmsg += vbCrLf + "clkclose('" & ScriptText(hideFileName.Value & "##" & hidFilePath.Value, False) & "');" + vbCrLf + "</script>"
            End If
            Page.RegisterStartupScript("End", Btnmsg)
        Else
            ' Any other Modal value hands the same "names##paths" string to CloseWindow.
            objgetAttach.CloseWindow(Page, hideFileName.Value & "##" & hidFilePath.Value)
        End If
        objgetAttach = Nothing
    End Sub
End Class
