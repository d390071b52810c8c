' Lists a message's attachments in a FarPoint spread and sends a chosen one to the browser.
' fillAttachmentDetails loads the message document, fills one row per attachment and records the
' message id. lnkDownload_Click reloads that document and reads the stored path from the active
' row. It checks the path with IsPathInFolder, copies the file into a per-user download folder and
' writes the stored file to the response.
Imports CSMsgFLow
Imports HRMS
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Collections
Imports System.IO
Imports FarPoint.Web.Spread
Partial Class Attachments
    Inherits System.Web.UI.UserControl

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Set only by fillAttachmentDetails. As a plain field it lasts one request, so the download
    ''' handler sees it only if the fill ran earlier in that same request.
    ''' </summary>
    Dim iMessageId As Integer
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Writes one spread row per attachment. Columns 0 to 7 hold the icon, file name link, "Added
    ''' By", name, "Date" and date; column 8 the stored path, which lnkDownload_Click reads. With no
    ''' attachments, the row count is left as it was.
    ''' </summary>
    Public Sub fillAttachmentDetails(ByVal piMessageId As Integer, ByVal iProposalID As Integer)
        iMessageId = piMessageId
        Dim vMsgDocument As New VMsgDocument
        Dim pa As New ProposalAppendixA
        Dim colAttachments As New ArrayList
        Dim iCounter As Integer
        Dim lngAddedBy As Long
        Dim objExpert As New Expert
        Dim objAttachment As CSMsgFLow.Attachment
        Dim objcommon As New fnCommon
        vMsgDocument = vMsgDocument.GetDocumentById(piMessageId, Config_Session.Msg_Attachments)
        pa.getTMCProposalAppendixA(1, iProposalID)
        Try
            With vMsgDocument
                objExpert = objExpert.GetExpertByID(Config_Session.SessionValue(Config_Session.enConfigKeys.nUserId), Config_Session.DataSource)
                colAttachments = .Attachments
                If colAttachments.Count > 0 Then
                    fpAttachment.ActiveSheetView.Rows.Count = colAttachments.Count
                    For iCounter = 0 To fpAttachment.ActiveSheetView.Rows.Count - 1
                        fpAttachment.ActiveSheetView.Cells(iCounter, 0).CellType = New ImageCellType("..\images\icons\txt.gif")
                        ' The link runs the client script clkDownload in the same frame instead of
                        ' pointing at a file URL.
                        fpAttachment.ActiveSheetView.Cells(iCounter, 1).CellType = New HyperLinkCellType("javascript:clkDownload();", "", "_self")
                        fpAttachment.ActiveSheetView.Cells(iCounter, 1).Value = colAttachments(iCounter).AttachedFileName
                        fpAttachment.ActiveSheetView.Cells(iCounter, 2).Value = "Added By"
                        fpAttachment.ActiveSheetView.Cells(iCounter, 3).Value = " :"
                        lngAddedBy = colAttachments(iCounter).Attachedby
                        objExpert = objExpert.GetExpertByID(lngAddedBy, Config_Session.DataSource)
                        ' Dollar signs in stored names show as spaces, e.g. X$Y becomes X Y; the
                        ' download handler removes them instead.
                        fpAttachment.ActiveSheetView.Cells(iCounter, 4).Value = Replace(objExpert.Name, "$", " ")
                        fpAttachment.ActiveSheetView.Cells(iCounter, 5).Value = "Date"
                        fpAttachment.ActiveSheetView.Cells(iCounter, 6).Value = " :"
                        fpAttachment.ActiveSheetView.Cells(iCounter, 7).Value = objcommon.convertdate(colAttachments(iCounter).AttachedOn)
                        fpAttachment.ActiveSheetView.Cells(iCounter, 8).Value = colAttachments(iCounter).Attachment
                    Next
                End If
            End With
        Catch ex As Exception
        End Try
        ' Runs even when the list was empty or filling stopped partway, because any exception
        ' above is caught and ignored.
        fnCommon.setExactSpreadHeight(fpAttachment)
        vMsgDocument = Nothing
        pa = Nothing
    End Sub
    Protected Sub lnkDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim FolderPath As String
        Dim fscreatefile As Object
        Dim objcommon As New fnCommon
        Dim objExpert As New Expert
        Dim dir As Object = CreateObject("Scripting.FileSystemObject")
        Dim vMsgDocument As New VMsgDocument
        Dim colAttachments As New ArrayList
        ' The reloaded attachments only decide whether the spread has a row to read.
        vMsgDocument = vMsgDocument.GetDocumentById(iMessageId, Config_Session.Msg_Attachments)
        Dim strWindow, streamfilenmae, UserPath, strFileName, fname As String
        Dim filePath As String
        Dim SourcePath As String
        Dim FileLength As Double
        Dim DeliveryName As String
        Dim iCounter As Integer
        Dim ind As Integer
        Dim stFileName As String
        With vMsgDocument
            colAttachments = .Attachments
            If colAttachments.Count > 0 Then
                ' ActiveRow is the row the user last activated. With no attachments strFileName
                ' stays Nothing, so stFilePath below is just the upload root.
                strFileName = fpAttachment.ActiveSheetView.Cells(fpAttachment.ActiveSheetView.ActiveRow, 8).Value
            End If
        End With
        objExpert = objExpert.GetExpertByID(Config_Session.SessionValue(Config_Session.enConfigKeys.nUserId), Config_Session.DataSource)
        UserPath = "Doc\DocDepo"
        ' Used as a folder name, so dollar signs are removed: X$Y becomes XY. An empty result
        ' takes the Else branch, which copies nothing.
        DeliveryName = Replace(objExpert.Name, "$", "")
        Dim UploadFilePath As String = Config_Session.UploadedFilePhysicalPath
        Dim stFilePath As String = UploadFilePath + strFileName

        ' Stops stored paths that resolve outside the upload root, e.g. ..\other.txt, before any
        ' file access.
        If Not IsPathInFolder(UploadFilePath, stFilePath) Then
            objExpert = Nothing
            Exit Sub
        End If

        ' FileSystemObject is late-bound through COM. If the file is missing nothing is copied,
        ' and the FileInfo check further down finds nothing to send.
        If dir.FileExists(stFilePath) Then
            fscreatefile = dir.GetFile(stFilePath)
            FileLength = fscreatefile.Size
            If FileLength > 0 Then
                If DeliveryName <> "" Then
                    ' Force-deleting this user's previous download folder lets each download start
                    ' from an empty folder.
                    If dir.FolderExists(UploadFilePath + "DownLoad\" + DeliveryName) Then
                        dir.DeleteFolder(UploadFilePath + "DownLoad\" + DeliveryName, True)
                    End If

                    Dim stTempFileName As String
                    streamfilenmae = UploadFilePath + "DownLoad\" + DeliveryName
                    dir.CreateFolder(streamfilenmae)
                    ' The stored name is cut after its first underscore: 12_report.pdf is copied
                    ' as report.pdf. Names without an underscore are not copied.
                    ind = InStr(1, strFileName, "_")
                    If ind > 0 Then
                        stTempFileName = Mid(strFileName, ind + 1)
                        stFileName = UploadFilePath + "DownLoad\" + DeliveryName + "\" + stTempFileName
                        If IsPathInFolder(UploadFilePath, stFileName) Then
                            dir.CopyFile(stFilePath, stFileName)
                        End If
                    End If
                Else
                    If Not String.IsNullOrEmpty(stFileName) Then
                        dir.CopyFile(stFilePath, stFileName)
                    End If
                End If
            Else
                ' A zero-length file closes the window with a message and returns before anything
                ' is streamed.
                fname = "File Does not Exit!"
                objcommon.CloseWindow(Me.Page, fname)
                objExpert = Nothing
                Exit Sub
            End If
        End If

        ' The response sends the stored file itself, not the renamed copy, so the download keeps
        ' the full stored name.
        filePath = stFilePath

        Dim wfile As FileInfo

        wfile = New FileInfo(filePath)
        If (wfile.Exists()) Then
            Response.Clear()
            Response.AddHeader("Content-Disposition", "attachment; filename=" & wfile.Name)
            Response.AddHeader("Content-Length", wfile.Length.ToString())
            Response.ContentType = "application/octet-stream"
            Response.WriteFile(wfile.FullName)
            ' Response.End stops page processing, so the cleanup line after this block runs only
            ' when no file was sent.
            Response.End()
        End If
        objExpert = Nothing
    End Sub

    ''' <summary>
    ''' Resolves both paths with Path.GetFullPath and compares a case-insensitive prefix. Example:
    ''' base C:\Up becomes C:\Up\, so C:\Up\a.txt passes. C:\Up\..\a.txt and C:\Upload\a.txt fail,
    ''' and the added separator is what rejects the second. An empty base means the current
    ''' directory. Any exception gives False.
    ''' </summary>
    Private Shared Function IsPathInFolder(ByVal baseFolder As String, ByVal candidate As String) As Boolean
        Try
            Dim root As String = baseFolder
            If String.IsNullOrEmpty(root) Then
                root = "."
            End If
            root = Path.GetFullPath(root)
            If Not root.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                root = root + Path.DirectorySeparatorChar
            End If
            Dim full As String = Path.GetFullPath(candidate)
            Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
