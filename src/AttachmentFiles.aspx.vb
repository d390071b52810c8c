Imports System.Web.UI.WebControls
Imports Telerik.WebControls
Imports seConfigBPAMS
Partial Public Class AttachmentFiles
    Inherits System.Web.UI.Page

    Dim objInputFile As RadUpload
    Dim objTextBox As TextBox
    ''' <summary>
    ''' Returns the raw "iProposalID" query-string value, or Nothing when the key is absent from the
    ''' URL.
    ''' </summary>
    Public ReadOnly Property ProposalID() As String
        Get
            Return Request.QueryString.Item("iProposalID")
        End Get
    End Property
    ''' <summary>
    ''' Returns the "ival" query-string value, or Nothing when absent. VB string comparison treats
    ''' Nothing as "", so the checks written as iVal = "" match both a missing key and an empty one.
    ''' </summary>
    Public ReadOnly Property iVal() As String
        Get
            Return Request.QueryString.Item("ival")
        End Get
    End Property

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Dim designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        ' The error text arrives in the query string from the redirects in CheckFileExtension. It
        ' is HTML-encoded before it is put in the label.
        lblError.Text = Server.HtmlEncode(Request.QueryString("error"))
        ' Refreshed from the query string on every request, including postbacks.
        ' CheckFileExtension reads this trimmed copy rather than iVal for the TMC, PCMC and JDA
        ' rules and for the "5" rule of the MH_ group.
        txtIval.Text = iVal
        If Not IsPostBack Then
            ' Builds ImagePath\<project>\<project>.gif from the session project name. For example,
            ' project KMC gives ImagePath\KMC\KMC.gif. It is only set on the first request, not on
            ' postbacks.
            imgLogo.Src = Config_Session.ImagePath() & "\" & Config_Session.SessionValue(Config_Session.enConfigKeys.ProjectName) & "\" & Config_Session.SessionValue(Config_Session.enConfigKeys.ProjectName) & ".gif"
        End If

    End Sub
    ''' <summary>
    ''' Saves every file in Radupload1 under the DocDepo folder, checking each extension first. It
    ''' collects the saved paths in lblFilesavepath and the file names in hideFileName, joined with
    ''' "$#$". It then hands "names##paths" to CloseWindow.
    ''' </summary>
    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Dim projectName As String
        Dim objfncommon As New fnCommon
        Dim objCommon As New fnCommon
        Dim iCount As Double
        Dim uploadContext As RadUploadContext = RadUploadContext.Current
        projectName = Config_Session.SessionValue(Config_Session.enConfigKeys.ProjectName)
        ' The saved file is written to this root with strfile appended directly. No separator is
        ' added between them.
        Dim strPhysicalFullPath As String = Config_Session.UploadedFilePhysicalPath()
        Dim strSaveFile As String = "Doc\DocDepo"
        Try
            ' For a root of D:\Up this gives D:\Up\Doc\DocDepo. CreateDirectory also builds any
            ' missing parent folders. If it fails, the message is shown and the handler stops
            ' before any file is saved.
            Dim DirName As String = strPhysicalFullPath & "\" & strSaveFile
            If Not System.IO.Directory.Exists(DirName) Then
                System.IO.Directory.CreateDirectory(DirName)
            End If

        Catch ex As Exception
            lblError.Text = ex.Message
            Exit Sub
        End Try
        Dim strfile As String
        For Each uploadedFile As UploadedFile In Radupload1.UploadedFiles
            ' The file count decides, in the second loop, whether the single-file or the
            ' multiple-file branch runs.
            iCount += 1 'increment iCount by 1 
            Dim strName As String
            strName = uploadedFile.GetName()
            Dim sExtensionType As String = uploadedFile.GetExtension()

            ' A rejected extension calls Response.Redirect, which ends the request at once. Later
            ' files are not saved and CloseWindow is not reached, but files saved by earlier
            ' iterations stay on disk.
            CheckFileExtension(sExtensionType)
            Dim oRand As New Random()
            Dim iRand As Integer = oRand.Next()
            ' The random number is passed as the last argument of getAttachmentPath, which returns
            ' the relative path used both for saving and for the path list.
            strfile = objfncommon.getAttachmentPath(strPhysicalFullPath, strSaveFile, strName, CStr(iRand))
            oRand = Nothing
            objTextBox = New TextBox
            objTextBox.Text = Replace(strfile, "\", "\\")
            uploadedFile.SaveAs(strPhysicalFullPath & strfile)
            ' Left holding only the last file's name. The second loop uses its text for the
            ' single-file case and checks that it is non-empty.
            Me.lblFileName.Text = uploadedFile.GetName()

            ' Each backslash is doubled, so Doc\a.pdf becomes Doc\\a.pdf. Only this escaped form
            ' goes into the path list.
            Dim strValue As String = Replace(strfile, "\", "\\")
            ' Paths are joined with "$#$", so two files give p1$#$p2.
            If lblFilesavepath.Text = "" Then
                lblFilesavepath.Text = strValue
            Else
                lblFilesavepath.Text = lblFilesavepath.Text & "$#$" & strValue
            End If
        Next
        ' Builds the name list that matches the path list. With one file the name is copied as is.
        ' With several, each name is appended to whatever hideFileName already holds.
        For Each uploadedFile As UploadedFile In Radupload1.UploadedFiles
            If lblFileName.Text <> "" Then
                If iCount = 1 Then
                    Me.hideFileName.Text = lblFileName.Text
                    Me.hidFilePath.Text = lblFilesavepath.Text
                Else
                    Dim strMultiplefiles As String
                    strMultiplefiles = hideFileName.Text & "$#$" & uploadedFile.GetName()
                    ' With a.dwg and b.dwg and an empty hideFileName, the first pass stores
                    ' "a.dwg" instead of "$#$a.dwg". The second pass stores "a.dwg$#$b.dwg".
                    If hideFileName.Text = "" Then
                        hideFileName.Text = uploadedFile.GetName()
                    Else
                        hideFileName.Text = strMultiplefiles
                    End If
                    ' The full path list is reassigned on every pass, so the value is the same
                    ' each time.
                    Me.hidFilePath.Text = lblFilesavepath.Text
                End If
            End If
        Next
        ' The label's text is kept in view state, so it is cleared here to stop this batch's paths
        ' from being prefixed to the next upload's list.
        lblFilesavepath.Text = ""
        ' For two files the argument looks like a.dwg$#$b.dwg##p1$#$p2. It holds names before "##"
        ' and escaped paths after it.
        objfncommon.CloseWindow(Page, hideFileName.Text & "##" & hidFilePath.Text)

        objfncommon = Nothing

    End Sub

    ''' <summary>
    ''' Chooses the allowed extensions from the session project name and the ival mode. On a
    ''' mismatch it redirects back to this page with an error message, and often with the same ival
    ''' so the page reopens in that mode. An empty Case arm means the extension is accepted.
    ''' </summary>
    Private Sub CheckFileExtension(ByVal sExtensionType As String)
        Dim strError, sProjectName As String
        sProjectName = Config_Session.SessionValue(Config_Session.enConfigKeys.ProjectName)
        ' After lowering, .PDF becomes .pdf. The plain comparisons against lowercase literals are
        ' therefore case-insensitive. The ToUpper branches convert back and compare against
        ' uppercase literals.
        sExtensionType = LCase(sExtensionType)
        ' A project name not listed below matches no Case, so any extension is accepted.
        Select Case sProjectName
            Case "LORRETOR"
                ' For LORRETOR, ival 1 allows only PDF. Any other ival, including a missing one,
                ' allows only DWG or DCR.
                If iVal = "1" Then
                    Select Case sExtensionType.ToLower()
                        Case ".pdf"

                        Case Else
                            strError = "Please Attach only .PDF Files"
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=1")
                    End Select
                Else
                    Select Case sExtensionType
                        Case ".dwg", ".dcr"

                        Case Else
                            strError = "Please Attach only .DWG or .DCR Files"
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                    End Select
                End If
            Case "KMC"
                ' KMC restricts to DWG or DCR only when ival is missing or empty. Any other ival
                ' value accepts every extension.
                If iVal = "" Then
                    Select Case sExtensionType
                        Case ".dwg", ".dcr"

                        Case Else
                            strError = "Please Attach only .DWG or .DCR Files"
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                    End Select
                Else

                End If
            Case "HDMC", "NMC", "PRIRIVIA"
                ' This compares the string with the number 1 through a numeric conversion. When it
                ' matches, any extension is accepted; otherwise DWG, XML or DOC are allowed.
                If iVal = 1 Then
                Else
                    Select Case sExtensionType
                        Case ".dwg", ".xml", ".doc"
                        Case Else
                            strError = "Please Attach only .DWG or .XML files"
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                    End Select
                End If
            Case "TMC"
                ' For TMC the trimmed text box value picks the rule. Mode 2 allows PDF, 3 allows
                ' anything, 4 allows PDF or DOC, and 5 allows GIF, JPG or PDF. Any other value,
                ' including empty, falls to DWG, XML or DOC.
                Select Case Trim(txtIval.Text)
                    Case "2"
                        Select Case sExtensionType.ToUpper()
                            Case ".PDF"

                            Case Else
                                strError = "Please Attach only .PDF files"
                                Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=2")
                        End Select
                    Case "3"
                    Case "4"
                        Select Case sExtensionType.ToUpper()
                            Case ".PDF", ".DOC"

                            Case Else
                                strError = "Please Attach only .PDF or .DOC files"
                                Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=4")
                        End Select
                    Case "5"
                        Select Case sExtensionType.ToUpper()
                            Case ".GIF", ".JPG", ".PDF"

                            Case Else
                                strError = "Please Attach only .GIF , .JPG or .PDF files"
                                Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=5")
                        End Select
                    Case Else
                        Select Case sExtensionType
                            Case ".dwg", ".xml", ".doc"
                            Case Else
                                strError = "Please Attach only .DWG or .XML files"
                                Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                        End Select
                End Select
            Case "MIDC"
                ' For MIDC, an empty ival allows DWG, XML or DCR, and ival 1 allows PDF or DOC.
                ' Any other ival accepts everything. The redirect here appends the ival, which is
                ' empty in this branch.
                If (iVal = "") Then
                    Select Case sExtensionType
                        Case ".dwg", ".xml", ".dcr"
                        Case Else
                            strError = "Please Attach only .DWG or .XML files"
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=" & iVal)
                    End Select
                Else
                    Select Case iVal
                        Case "1"
                            Select Case sExtensionType.ToUpper()
                                Case ".PDF", ".DOC"
                                Case Else
                                    strError = "Please Attach only .PDF or .DOC files"
                                    Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=1")
                            End Select
                        Case Else
                    End Select
                End If
            Case "COC", "THMC", "CMC", "BBMP"
                ' This group ignores ival and always allows DWG, DCR or PDF.
                If Not (sExtensionType = ".dwg" Or sExtensionType = ".dcr" Or sExtensionType.ToLower() = ".pdf") Then
                    strError = "Please Attach .DWG  files only."
                    Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                End If
            Case "PCMC"
                ' For PCMC, mode 1 allows DOC, DOCX or PDF, mode 3 allows anything, and mode 2
                ' allows DWG or DCR. Any other value, including empty, has no branch, so no check
                ' is made.
                If (txtIval.Text = "1") Then
                    Select Case sExtensionType.ToLower()
                        Case ".doc", ".pdf", ".docx"

                        Case Else
                            strError = "Please Attach only .doc or .docx or .pdf files."
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=" & txtIval.Text)
                    End Select
                ElseIf (txtIval.Text = "3") Then

                ElseIf (txtIval.Text = "2") Then
                    Select Case sExtensionType.ToUpper()
                        Case ".DWG", ".DCR"

                        Case Else
                            strError = "Please Attach .DWG and .DCR files only."
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=" & txtIval.Text)
                    End Select
                End If
            Case "BDA"
                ' For BDA, an empty ival allows DWG or PDF. Any non-empty ival accepts every
                ' extension.
                If iVal = "" Then
                    If Not (sExtensionType = ".dwg" Or sExtensionType.ToLower() = ".pdf") Then
                        strError = "Please Attach only .DWG Files"
                        Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                    End If
                Else

                End If
            Case "JDA"
                ' For JDA, mode 1 allows only XLS or XLSX. Every other mode, including empty,
                ' allows only DWG.
                If (txtIval.Text = "1") Then
                    Select Case sExtensionType.ToUpper()
                        Case ".XLS", ".XLSX"

                        Case Else
                            strError = "Please Attach .xls and .xlsx files only."
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=" & txtIval.Text)
                    End Select

                Else
                    Select Case sExtensionType
                        Case ".dwg"

                        Case Else
                            strError = "Please Attach .DWG files only."
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                    End Select
                End If
            Case "NGMC"
                ' NGMC always allows only DWG, whatever ival holds.
                Select Case sExtensionType
                    Case ".dwg"
                    Case Else
                        strError = "Please Attach .DWG files only."
                        Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                End Select
            Case "IMC"
                ' IMC, UMC and the GMC group below share the same three rules. ival 1 allows PDF
                ' or JPG, ival 2 allows DWG, PDF, JPG or GIF, and anything else allows only DWG.
                If (iVal = "1") Then
                    If Not (sExtensionType.ToLower() = ".pdf" Or sExtensionType.ToUpper() = ".JPG") Then
                        strError = "Please Attach only .pdf or .JPG Files"
                        Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=1")
                    End If
                ElseIf (iVal = "2") Then
                    If Not (sExtensionType.ToLower() = ".dwg" Or sExtensionType.ToLower() = ".pdf" Or sExtensionType.ToUpper() = ".JPG" Or sExtensionType.ToUpper() = ".GIF") Then
                        strError = "Please Attach .dwg or .pdf or .JPG or .gif Files"
                        Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=2")
                    End If
                Else
                    Select Case sExtensionType
                        Case ".dwg"
                        Case Else
                            strError = "Please Attach .DWG files only."
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                    End Select
                End If
            Case "UMC"
                If (iVal = "1") Then
                    If Not (sExtensionType.ToLower() = ".pdf" Or sExtensionType.ToUpper() = ".JPG") Then
                        strError = "Please Attach only .pdf or .JPG Files"
                        Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=1")
                    End If
                ElseIf (iVal = "2") Then
                    If Not (sExtensionType.ToLower() = ".dwg" Or sExtensionType.ToLower() = ".pdf" Or sExtensionType.ToUpper() = ".JPG" Or sExtensionType.ToUpper() = ".GIF") Then
                        strError = "Please Attach .dwg or .pdf or .JPG or .gif Files"
                        Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=2")
                    End If
                Else
                    Select Case sExtensionType
                        Case ".dwg"
                        Case Else
                            strError = "Please Attach .DWG files only."
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                    End Select
                End If
            Case "GMC", "KA_BDA"
                If (iVal = "1") Then
                    If Not (sExtensionType.ToLower() = ".pdf" Or sExtensionType.ToUpper() = ".JPG") Then
                        strError = "Please Attach only .pdf or .JPG Files"
                        Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=1")
                    End If
                ElseIf (iVal = "2") Then
                    If Not (sExtensionType.ToLower() = ".dwg" Or sExtensionType.ToLower() = ".pdf" Or sExtensionType.ToUpper() = ".JPG" Or sExtensionType.ToUpper() = ".GIF") Then
                        strError = "Please Attach .dwg or .pdf or .JPG or .gif Files"
                        Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=2")
                    End If
                Else
                    Select Case sExtensionType
                        Case ".dwg"
                        Case Else
                            strError = "Please Attach .DWG files only."
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                    End Select
                End If
            Case "MH_AMT", "MH_NGMC", "MFS"
                ' For this group ival 1 allows only PDF and ival 2 allows DWG, PDF, JPG or GIF. A
                ' trimmed text box value of 5 allows GIF, JPG or PDF. Anything else allows only
                ' DWG.
                If (iVal = "1") Then
                    Select Case sExtensionType.ToLower()
                        Case ".pdf"

                        Case Else
                            strError = "Please Attach only .pdf"
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=1")
                    End Select
                ElseIf (iVal = "2") Then
                    If Not (sExtensionType.ToLower() = ".dwg" Or sExtensionType.ToLower() = ".pdf" Or sExtensionType.ToUpper() = ".JPG" Or sExtensionType.ToUpper() = ".GIF") Then
                        strError = "Please Attach .dwg or .pdf or .JPG or .gif Files"
                        Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=2")
                    End If
                ElseIf Trim(txtIval.Text) = "5" Then
                    Select Case sExtensionType.ToUpper()
                        Case ".GIF", ".JPG", ".PDF"

                        Case Else
                            strError = "Please Attach only .GIF , .JPG or .PDF files"
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError & "&ival=5")
                    End Select
                Else
                    Select Case sExtensionType
                        Case ".dwg"
                        Case Else
                            strError = "Please Attach .DWG files only."
                            Response.Redirect("AttachmentFiles.aspx?error=" & strError)
                    End Select
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Saves an upload whose name is already taken under the first free numbered name. Numbering
    ''' starts at 1, so plan.dwg becomes plan1.dwg, or plan2.dwg if plan1.dwg exists, and so on.
    ''' </summary>
    Private Sub RadUpload1_FileExists(ByVal sender As Object, ByVal e As Telerik.WebControls.UploadedFileEventArgs)

        Dim counter As Integer = 1
        Dim uploadedFile As UploadedFile = e.UploadedFile

        ' The control's virtual TargetFolder is mapped to a physical path, so existence checks and
        ' saving both use the disk location.
        Dim targetFolder As String = Server.MapPath(Radupload1.TargetFolder)
        Dim targetFileName As String = System.IO.Path.Combine(targetFolder, uploadedFile.GetNameWithoutExtension() & counter & uploadedFile.GetExtension())

        While System.IO.File.Exists(targetFileName)
            counter = counter + 1
            targetFileName = System.IO.Path.Combine(targetFolder, uploadedFile.GetNameWithoutExtension() & counter & uploadedFile.GetExtension())
        End While
        uploadedFile.SaveAs(targetFileName)
    End Sub
    ''' <summary>
    ''' View state is stored in the session under the key "AttachmentFiles" instead of in the
    ''' rendered page. There is one slot per session, so the page rendered most recently in a
    ''' session supplies the state for the next postback.
    ''' </summary>
    Protected Overrides Sub SavePageStateToPersistenceMedium(ByVal viewState As Object)
        Session("AttachmentFiles") = viewState
    End Sub
    ''' <summary>
    ''' Reads back the object stored under the same session key. If the session has no entry under
    ''' that key, Nothing is returned.
    ''' </summary>
    Protected Overrides Function LoadPageStateFromPersistenceMedium() As Object
        Return Session("AttachmentFiles")
    End Function

End Class
