Imports CSMsgFLow
Imports FarPoint.Web.Spread
Imports System.Web.UI.WebControls

Imports Telerik.WebControls

Partial Class AddRemoveAttachments
    Inherits System.Web.UI.Page
    Dim objInputFile As RadUpload
    Dim objTextBox As TextBox
    ''' <summary>
    ''' Reads the "ival" query-string value on every access. Page_Load copies it into txtIval, and
    ''' CheckFileExtension compares it with 1 to decide which extensions the upload accepts.
    ''' </summary>
    Public ReadOnly Property iVal() As String
        Get
            iVal = Request.QueryString("ival")
        End Get
    End Property
    ''' <summary>
    ''' Reads the "iMsgID" query-string value. Both fillAttachmentDetails and the Delete Ajax
    ''' request load the message document by this id, so the two see the same attachment list in the
    ''' same order.
    ''' </summary>
    Public ReadOnly Property MessageID() As String
        Get
            MessageID = Request.QueryString("iMsgID")
        End Get
    End Property

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

    '=====================================================================================
    ' Method: Page_Init
    ' Description: Page Initialisation Method
    '=====================================================================================
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        '
        InitializeComponent()
    End Sub
    '=====================================================================================
    ' Method: Page_Load
    ' Description: Page Load Initalisation and declaration
    '=====================================================================================
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' initiate the page
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        Dim strMsg As String
        ' The error text arrives from the query string and is HTML-encoded before it is shown, so
        ' markup in the value is displayed as text rather than rendered.
        lblError.Text = Server.HtmlEncode(Request.QueryString("error"))

        ' Runs on every request, including postbacks, so txtIval always mirrors the current query
        ' string. CheckFileExtension reads txtIval.Text in its PCMC branch.
        txtIval.Text = iVal
        ' The remove-button script, the logo and the grid are set only on first load. On postbacks
        ' the page relies on the view state that LoadPageStateFromPersistenceMedium restores from
        ' Session.
        If IsPostBack = False Then
            btnRemove.Attributes.Add("Onclick", "javascript:clkDeleteRow();")
            ' Builds the logo path from the session key value used twice, as a folder and as a
            ' file name. For example, a value of X gives ImagePath\X\X.gif.
            imgLogo.Src = seConfigBPAMS.Config_Session.ImagePath & "\" & seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) & "\" & seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) & ".gif"
            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) = "PMC" Then
                strMsg = "Administrator,Northfield City Council"

            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) = "AMC" Then
                strMsg = "Administrator,Eastbrook City Council"
                ' Only this branch resizes the logo. All other branches keep the image's default
                ' size.
                imgLogo.Height = 50
                imgLogo.Width = 350

            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) = "TMC" Then
                strMsg = "Administrator,Westvale City Council"

            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) = "NMC" Then
                strMsg = "Administrator,Westvale City Council"

            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) = "CMC" Then
                strMsg = "Administrator,Westvale City Council"

            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) = "COC" Then
                strMsg = "Administrator,Westvale City Council"

            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) = "HDMC" Then
                strMsg = "Administrator,Westvale City Council"

            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) = "MIDC" Then
                strMsg = "Administrator,Westvale City Council"

            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) = "PRIRIVIA" Then
                strMsg = "Administrator,Westvale City Council"

            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC) = "JDA" Then
                strMsg = "Administrator"

            End If
            ' Fills the attachment grid once, on first load. Later Delete requests read the grid's
            ' ActiveRow and expect it to line up with the same document's attachment list.
            fillAttachmentDetails()

        End If
    End Sub

    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim file As UploadedFile
        Dim strfilename As String
        Dim strAttachmentPath As String
        Dim up As RadUploadContext = RadUploadContext.Current
        Dim objfncommon As New fnCommon
        Dim FSO As Object
        Dim Attachfolder As String
        Dim filegroup As String
        Dim flg As Double
        Dim objfncommon1 As New fnCommon
        Dim fileName As String
        Dim Physicalpath As String
        Dim AttachFilename As String
        Dim File1 As String
        Dim File2 As String
        Dim filePath As String
        Dim hval As String
        Dim pval As String
        Dim pattern As String
        Dim ext As String
        Dim fol_cont As String
        Dim link As HyperLink
        Dim new_count As Double
        Dim objDrawing As seFormtemplatedll.clsDrawing
        Dim hFilePath As String
        Dim lnk As System.Web.UI.WebControls.HyperLink
        Dim str As String
        Dim fileType As String
        Dim objfncommonss As fnCommon
        Dim path As String
        Dim iFileName As String
        Dim strtextBox As TextBox
        Dim strData As String
        Dim strSQL As String
        Dim RevNo As String
        Dim Revarr() As String
        Dim TotalFiles As String
        Dim arr1() As String
        Dim files As UploadedFile
        Dim extension As String
        Dim file_cont As String
        Dim i As Integer
        Dim msg As String

        Physicalpath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath
        Attachfolder = "Doc\DocDepo"
        Try
            FSO = CreateObject("Scripting.FileSystemObject")
            filePath = Physicalpath + Attachfolder
            If Not FSO.FolderExists(filePath) Then
                FSO.CreateFolder(filePath)
                FSO = Nothing
            End If
        Catch ex As Exception
        End Try
        'Uploading Attachment files
        For Each file In Radupload1.UploadedFiles
            ' Counts the uploaded files. The second loop uses this count to decide whether the
            ' hidden fields are overwritten (one file) or appended to (several files).
            new_count = new_count + 1
            link = New System.Web.UI.WebControls.HyperLink()
            fileName = IO.Path.GetFileName(file.GetName())
            file_cont = file.GetExtension
            ' A disallowed extension makes CheckFileExtension call Response.Redirect. That ends
            ' the response, so this file and every file after it are not saved, while files
            ' earlier in the loop stay saved on disk.
            CheckFileExtension(file_cont)
            Dim gen4 As New Random()
            Dim ival1 As Integer = gen4.Next()
            ' A fresh random integer is passed with the file name, so two uploads of the same name
            ' can be given different relative paths. The path returned is relative, because the
            ' save below prefixes Physicalpath.
            path = objfncommon1.getAttachmentPath(Physicalpath, Attachfolder, fileName, ival1)
            gen4 = Nothing
            iFileName = path
            strfilename = file.GetName()
            link = New HyperLink()
            objTextBox = New TextBox()
            ' Each backslash is doubled so the path can be placed inside a client-side script
            ' string. For example, a\b.dwg becomes a\\b.dwg.
            objTextBox.Text = Replace(path, "\", "\\")
            file.SaveAs(Physicalpath & path)
            ' Overwritten on each pass, so after the loop it holds only the last file's name.
            lblFileName.Text = file.GetName

            str = Replace(path, "\", "\\")
            ' Builds a list of escaped paths separated by "$#$". For example, two files give
            ' p1$#$p2. The label is cleared at the end of the handler, so each click starts a new
            ' list.
            If lblFilesavepath.Text = "" Then
                lblFilesavepath.Text = str
            Else
                lblFilesavepath.Text = lblFilesavepath.Text + "$#$" + str
            End If
        Next
        'put the file name in the hide file
        For Each files In Radupload1.UploadedFiles
            If lblFileName.Text <> "" Then
                ' With a single upload, both hidden fields are overwritten with that file's name
                ' and path. With several uploads, each name is appended to whatever hideFileName
                ' already holds, and the path field receives the full "$#$" list.
                If new_count = 1 Then
                    hideFileName.Text = lblFileName.Text
                    hidFilePath.Text = lblFilesavepath.Text
                Else
                    fol_cont = hideFileName.Text + "$#$" + files.GetName()
                    If hideFileName.Text = "" Then
                        hideFileName.Text = files.GetName
                    Else
                        hideFileName.Text = fol_cont
                    End If
                    hidFilePath.Text = lblFilesavepath.Text
                End If

            End If
        Next
        ' Cleared so the next upload does not append to this click's paths. The client script
        ' queued next then runs clkClose once the Ajax response arrives.
        lblFilesavepath.Text = ""
        RadAjaxManager1.ResponseScripts.Add("javascript:clkClose()")

        objfncommon1 = Nothing
    End Sub

    ''' <summary>
    ''' Validates one extension against a list chosen by the session key value. Any other session
    ''' value matches no Case, so every extension passes. A failure redirects with the message in
    ''' the "error" query parameter, which stops the current request.
    ''' </summary>
    Private Sub CheckFileExtension(ByVal sExtensionType As String)
        Dim FileName As String
        Dim str As String
        Dim FType As Boolean
        str = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.MC)
        ' Lower-cased once here, so the later plain comparisons with ".dwg" and similar values are
        ' case-insensitive. For example, ".DWG" passes.
        sExtensionType = sExtensionType.ToLower
        Select Case str

            Case "PMC"
                If sExtensionType.ToLower = ".dwg" Or sExtensionType.ToLower = ".dcr" Or sExtensionType.ToLower = ".pdf" Then
                Else
                    FileName = "Please Attach only .DWG or .DCR Files"
                    Response.Redirect("AttachmentFiles.aspx" & "?error=" & FileName)
                End If
            Case "TMC", "HDMC", "NMC", "PRIRIVIA"
                ' When iVal converts to 1, every extension is accepted for these keys. The
                ' comparison relies on Visual Basic converting the string to a number.
                If iVal = 1 Then

                ElseIf sExtensionType = ".dwg" Or sExtensionType = ".xml" Or sExtensionType = ".doc" Then
                Else
                    FileName = "Please Attach only .DWG or .XML files"
                    Response.Redirect("AttachmentFiles.aspx" & "?error=" & FileName)
                End If

            Case "AMC", "CMC", "MIDC"
                If sExtensionType = ".dwg" Or sExtensionType = ".xml" Or sExtensionType = ".dcr" Then
                Else
                    FileName = "Please Attach only .DWG or .XML files"
                    Response.Redirect("AttachmentFiles.aspx" & "?error=" & FileName)
                End If

            Case "COC"
                If sExtensionType = ".dwg" Or sExtensionType = ".dcr" Or sExtensionType.ToLower = ".pdf" Then
                Else
                    FileName = "Please Attach .DWG  files only."
                    Response.Redirect("AttachmentFiles.aspx" & "?error=" & FileName)
                End If
            Case "PCMC"
                ' The txtIval value selects one of two rule sets. Value 1 allows .doc, .docx and
                ' .pdf, and value 2 allows .dwg and .dcr. Any other value accepts every extension.
                ' The redirect also carries ival forward so the target keeps the same mode.
                If txtIval.Text = 1 Then
                    FType = sExtensionType.ToLower = ".doc" Or sExtensionType.ToLower = ".pdf" Or sExtensionType.ToLower = ".docx"
                    If FType Then
                    Else
                        FileName = "Please Attach only .doc or .docx or .pdf files."
                        Response.Redirect("AttachmentFiles.aspx" & "?error=" & FileName & "&ival=" & txtIval.Text)
                    End If
                ElseIf txtIval.Text = 2 Then
                    ' The value was lower-cased above, so upper-casing it again still compares
                    ' correctly against ".DWG" and ".DCR".
                    FType = sExtensionType.ToUpper = ".DWG" Or sExtensionType.ToUpper = ".DCR"
                    If FType Then
                    Else
                        FileName = "Please Attach .DWG and .DCR files only."
                        Response.Redirect("AttachmentFiles.aspx" & "?error=" & FileName & "&ival=" & txtIval.Text)
                    End If
                End If

            Case "NGMC", "JDA", "THMC", "BDA"
                If sExtensionType = ".dwg" Then
                Else
                    FileName = "Please Attach .DWG files only."
                    Response.Redirect("AttachmentFiles.aspx" & "?error=" & FileName)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Finds a free target name by appending a counter before the extension, starting at 1. For
    ''' example, if plan1.dwg already exists in the target folder, the file is saved as plan2.dwg.
    ''' </summary>
    Private Sub RadUpload1_FileExists(ByVal sender As Object, ByVal e As Telerik.WebControls.UploadedFileEventArgs)
        Dim counter As Integer = 1
        Dim file As UploadedFile = e.UploadedFile
        Dim ServerDirectory As String = Server.MapPath(Radupload1.TargetFolder)
        Dim TargetFile As String = IO.Path.Combine(ServerDirectory, _
              file.GetNameWithoutExtension & counter & file.GetExtension)
        While IO.File.Exists(TargetFile)
            counter += 1
            TargetFile = IO.Path.Combine(ServerDirectory, _
              file.GetNameWithoutExtension & counter & file.GetExtension)
        End While
        file.SaveAs(TargetFile)
    End Sub
    ''' <summary>
    ''' Keeps view state in Session instead of the page. Only the key travels to the browser, in a
    ''' hidden field.
    ''' </summary>
    Protected Overrides Sub SavePageStateToPersistenceMedium( _
     ByVal viewState As Object)
        Dim sKey As String = Request.Form("__ATTACHSTATEKEY")
        ' A posted key is reused only if it starts with "AttachmentFiles". Otherwise a new
        ' GUID-suffixed key is made, so each page instance normally gets its own Session slot.
        If String.IsNullOrEmpty(sKey) OrElse Not sKey.StartsWith("AttachmentFiles") Then sKey = "AttachmentFiles" & Guid.NewGuid().ToString()
        Session(sKey) = viewState
        ' The key is written back as a hidden field so the next postback can find this state in
        ' LoadPageStateFromPersistenceMedium.
        ClientScript.RegisterHiddenField("__ATTACHSTATEKEY", sKey)
    End Sub

    Protected Overrides Function LoadPageStateFromPersistenceMedium() As Object
        Dim sKey As String = Request.Form("__ATTACHSTATEKEY")
        ' When no key is posted, the state is read from the plain "AttachmentFiles" slot.
        ' SavePageStateToPersistenceMedium always writes under a longer, GUID-suffixed key, so
        ' this slot may hold nothing.
        If String.IsNullOrEmpty(sKey) Then sKey = "AttachmentFiles"
        LoadPageStateFromPersistenceMedium = Session(sKey)
    End Function

    ''' <summary>
    ''' Loads the message's attachments into the spread grid with one row per attachment, in list
    ''' order. Any exception is shown in lblError, and the grid height is adjusted whether or not
    ''' loading succeeded.
    ''' </summary>
    Private Sub fillAttachmentDetails()
        Dim objVMsgDocument As New CSMsgFLow.VMsgDocument
        Dim objPro As New RALNETEC.BPAMS.ProposalAppendixA
        Dim ArrayAttachment As New ArrayList
        Dim objExpert As New HRMS.Expert
        Dim objAttachment As New CSMsgFLow.Attachment
        Dim fncomm As New fnCommon
        Dim lngSpreadRowCount As Long
        Dim lngUserID As Long
        Dim strProposalName As String
        Dim strProposalType As String
        Dim dtFinalStatus As DateTime
        Dim CaseNo As Integer
        Dim str As String
        Dim area As Long
        Dim strIval As String
        Dim sheet As FarPoint.Web.Spread.SheetView
        Dim lngRow As Integer
        Dim color As System.Drawing.Color
        Dim objPA As RALNETEC.BPAMS.ProposalAppendixA

        Try
            objVMsgDocument = objVMsgDocument.GetDocumentById(MessageID, 0)
            objExpert = objExpert.GetExpertByID(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ExpertOnSession), "DataSource")
            ArrayAttachment = objVMsgDocument.Attachments
            If ArrayAttachment.Count > 0 Then
                sheet = fpAttachment.ActiveSheetView
                ' The row count is taken from the list, so row N of the grid matches attachment N.
                ' The Delete handler depends on this when it indexes the list by ActiveRow.
                sheet.Rows.Count = ArrayAttachment.Count
                sheet.RowHeader.Columns(0).Resizable = False
                For lngRow = 0 To fpAttachment.ActiveSheetView.Rows.Count - 1
                    ' Overwritten on every row, so after the loop it holds the last row index,
                    ' which is the count minus one. It is not updated when the list is empty.
                    hidFileNo.Text = lngRow
                    sheet.Cells(lngRow, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\txt.gif")
                    sheet.Cells(lngRow, 1).Value = ArrayAttachment(lngRow).AttachedFileName
                    sheet.Cells(lngRow, 2).Value = "Added By"
                    sheet.Cells(lngRow, 3).Value = " :"
                    lngUserID = ArrayAttachment(lngRow).Attachedby
                    ' Each row triggers its own lookup by the attaching user's id. Any "$" in the
                    ' returned name is shown as a space.
                    objExpert = objExpert.GetExpertByID(lngUserID, "DataSource")
                    sheet.Cells(lngRow, 4).Value = Replace(objExpert.Name, "$", " ")
                    ' Column 8 holds the stored attachment path and is hidden just below. Column
                    ' 10 holds the attachment id.
                    sheet.Cells(lngRow, 8).Value = ArrayAttachment(lngRow).Attachment
                    sheet.Cells(lngRow, 10).Value = ArrayAttachment(lngRow).AttachID
                    ' Attachments with AttachOrder 0 are locked and greyed. The Delete handler
                    ' sets AttachOrder to 0 after moving a file, so removed files appear in this
                    ' greyed state.
                    If ArrayAttachment(lngRow).AttachOrder = 0 Then
                        sheet.Rows(lngRow).Locked = True
                        sheet.Rows(lngRow).BackColor = System.Drawing.Color.WhiteSmoke
                    End If
                    sheet.Columns(8).Visible = False
                Next lngRow
                sheet = Nothing

            End If

        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
        fnCommon.setExactSpreadHeight(fpAttachment, 0)
        objVMsgDocument = Nothing
    End Sub
    ''' <summary>
    ''' Handles the client's "Delete" request for the grid's active row. The handler moves that
    ''' drawing out of the proposal folder and marks it with AttachOrder 0. All other arguments are
    ''' ignored.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(sender As Object, e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Dim fsobj As Object
        Dim objVMsgDoc As CSMsgFLow.VMsgDocument
        Dim objMsg As CSMsgFLow.Message
        Dim objfncommon As fnCommon
        Dim ArrayAttachment As ArrayList
        Dim RevNo As String
        Dim CaseType As String
        Dim strProNo As String
        Dim areaCode As String
        Dim vRec As CoServer.VRecordLocation
        Dim strPath As String
        Dim intAttachID As Integer
        Dim currRow As Integer
        Dim strattach As String
        Dim objAttach As CSMsgFLow.Attachment
        Dim sLocationShortName As String
        Dim pat As String()
        Dim strNewPath As String
        Dim strAttachment As String
        Dim attachFolder As String
        Dim count As Integer
        Dim Drawing As String
        Dim FolderInfo As Object
        Dim Files As Object
        Dim FName As String
        Dim objPA As RALNETEC.BPAMS.ProposalAppendixA
        Dim arrPro() As Object
        Dim PageMode As String
        Dim coll As Object
        Dim message As String
        If e.Argument = "Delete" Then
            fsobj = CreateObject("Scripting.FileSystemObject")
            objVMsgDoc = New CSMsgFLow.VMsgDocument
            objMsg = New CSMsgFLow.Message
            objfncommon = New fnCommon
            ArrayAttachment = New ArrayList
            Dim objPro As New RALNETEC.BPAMS.ProposalAppendixA
            Dim addText As String

            ' Loads the proposal for this message. Its number, case type, area and revision build
            ' the folder that holds the proposal's files.
            objPro.getTMCProposalAppendixA(2, MessageID)

            Dim objAttachment As CSMsgFLow.Attachment
            If objPro IsNot Nothing Then
                With objPro
                    strProNo = .VPNo
                    CaseType = Trim(.CaseType)
                    areaCode = .AreaCode
                    RevNo = .RevNo
                    ' A revision of "0" adds no suffix, so the folder ends with the page mode
                    ' alone, for example NEW instead of NEW0.
                    If RevNo = "0" Then
                        RevNo = ""
                    End If
                    CaseType = Trim(.CaseType)
                    ' Case type 1 maps to NEW and 2 maps to REV. Case type 0 adds nothing to the
                    ' folder name.
                    If CaseType = CStr(0) Then
                        PageMode = ""
                    ElseIf CaseType = CStr(1) Then
                        PageMode = "NEW"
                    ElseIf CaseType = CStr(2) Then
                        PageMode = "REV"
                    End If
                End With
                vRec = New CoServer.VRecordLocation
                vRec.GetLocationById(CLng(areaCode), "DataSource")
                With vRec
                    sLocationShortName = .LocationShortName
                End With
            End If
            ' Builds a path of the form Proposal\location\number\mode+revision, with slashes in
            ' the number turned into underscores. For example, location ABC, number P/15, case 2
            ' and revision 3 give Proposal\ABC\P_15\REV3.
            pat = New String() {"Proposal\", sLocationShortName, "\", Replace(strProNo, "/", "_"), "\", PageMode, RevNo}
            strPath = String.Concat(pat)
            objVMsgDoc = objVMsgDoc.GetDocumentById(MessageID, 0)
            With objVMsgDoc
                ArrayAttachment = .Attachments
                ' The active grid row indexes the freshly loaded attachment list, which assumes
                ' the list is in the same order as when fillAttachmentDetails filled the grid.
                currRow = fpAttachment.ActiveSheetView.ActiveRow
                If ArrayAttachment.Count > 0 Then
                    strAttachment = ArrayAttachment(currRow).Attachment
                    intAttachID = ArrayAttachment(currRow).AttachID
                End If
            End With
            attachFolder = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath
            Dim sattach() As String
            ' Only the part of the stored path after \Doc\DocDepo\ is kept. It is then looked up
            ' inside the proposal folder, so a stored path without that segment gives one piece
            ' and nothing is removed.
            sattach = Split(strAttachment, "\Doc\DocDepo\")
            Dim AttachmentPath As String
            If sattach.Length > 1 Then
                strattach = sattach(1)
                strNewPath = strPath & "\" & strattach
                AttachmentPath = attachFolder & strPath & "\" & strattach
                Drawing = attachFolder & strPath & "\" & "Drawings"
                FolderInfo = fsobj.GetFolder(attachFolder & strPath)
                Files = FolderInfo.Files
                If fsobj.FileExists(AttachmentPath) Then

                    ' Counts every file in the proposal folder whose name ends in "DWG", in any
                    ' letter case. The selected file is one of them.
                    For Each Files In Files
                        FName = strPath & "\" & Files.Name
                        If UCase(FName.Substring(FName.Length - 3)) = "DWG" Then
                            count = count + 1

                        End If
                    Next
                    ' Removal is allowed only while at least one other drawing remains. The file
                    ' is copied into the Drawings subfolder, deleted from the proposal folder, and
                    ' its AttachOrder is set to 0.
                    If count > 1 Then
                        fsobj.Copyfile(AttachmentPath, Drawing + "\")
                        fsobj.DeleteFile(AttachmentPath)
                        objVMsgDoc.UpdateAttachOrderById(intAttachID, 0)
                        RadAjaxManager1.Alert("The Selected File has been Removed!")
                    Else
                        RadAjaxManager1.Alert("You cannot Remove All the Drawing files! \n Please Attach the Latest Drawing, the old Drawing will Automatically be removed")
                    End If

                End If
            End If
            ' Runs after any Delete attempt, including one where nothing was found or removal was
            ' refused.
            objfncommon.CloseWindow(Page, "")

        End If
    End Sub

End Class
