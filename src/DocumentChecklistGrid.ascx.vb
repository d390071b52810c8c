Imports System.IO

Public Class DocumentChecklistGrid
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Stored in ViewState so the value survives postbacks; it reads back as Nothing until it is
    ''' set.
    ''' </summary>
    Public Property ProposalID() As String
        Get
            Return ViewState("ProposalID")
        End Get
        Set(ByVal value As String)
            ViewState("ProposalID") = value
        End Set
    End Property


    ''' <summary>
    ''' Kept in ViewState like ProposalID so it persists across postbacks.
    ''' </summary>
    Public Property DepartmentID() As String
        Get
            Return ViewState("DepartmentID")
        End Get
        Set(ByVal value As String)
            ViewState("DepartmentID") = value
        End Set
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub DocAttachedM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedM.Click
        DocAttachmentClick()
    End Sub
    ''' <summary>
    ''' Resolves the document chosen in the grid to a file under the upload root and streams it to
    ''' the browser as a download. The hidden fields supply the stored path, and the proposal record
    ''' supplies the owner folder.
    ''' </summary>
    Private Sub DocAttachmentClick()
        Dim strAutoDCRRunKey As String

        Dim clsProposalAppendixA As New RALNETEC.BPAMS.ProposalAppendixA
        ' Val turns an empty or non-numeric ProposalID into 0 rather than failing.
        clsProposalAppendixA.getCALRERAProposalAppendixA(1, Val(ProposalID))
        Dim caseid, CaseName, strFolderPath, Revision, FolderName As String
        If Not clsProposalAppendixA Is Nothing Then
            With clsProposalAppendixA
                strAutoDCRRunKey = .AutoDCRRunKey
                caseid = Trim(.CaseType)
                Revision = .RevNo
                CaseName = XMLRead.xmlreadShortName("CaseType", CInt(clsProposalAppendixA.CaseType))
                FolderName = .FolderName
            End With
        End If
        ' Slashes in the run key become underscores so the key forms a single folder name, for
        ' example "A/B" becomes "A_B".
        strFolderPath = "Proposal\" & FolderName & "\" & Replace(strAutoDCRRunKey, "/", "_") & "\" & CaseName


        clsProposalAppendixA = Nothing

        Dim strRootOrConfFolderPath As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath()

        Dim strDocAttachedpath As String = hidDocAttachFilePath.Value
        Dim strDocAttachedID As String = hidDocAttachRowID.Value
        Dim UploadedFilename As String()
        ' If the stored path lacks the "\Doc\DocDepo\" marker, Split returns one element and
        ' nothing is sent.
        UploadedFilename = Split(strDocAttachedpath, "\Doc\DocDepo\")
        If UploadedFilename.Length > 1 Then

            Dim strOnTimeDocDepoFile As String = UploadedFilename(1)
            Dim strDocAttachedFullpath As String = strRootOrConfFolderPath & strFolderPath & "\OwnerDoc\" & strOnTimeDocDepoFile
            Dim strAccessDocAttachedFullpath As String
            ' The copy under the proposal's OwnerDoc folder is preferred, but only when it exists
            ' and resolves inside the upload root.
            If File.Exists(strDocAttachedFullpath) AndAlso IsInsideFolder(strRootOrConfFolderPath, strDocAttachedFullpath) Then
                strAccessDocAttachedFullpath = strDocAttachedFullpath
            Else
                ' Otherwise the stored path is appended directly to the upload root.
                strAccessDocAttachedFullpath = strRootOrConfFolderPath & strDocAttachedpath
            End If
            Dim FileSource As New FileInfo(strAccessDocAttachedFullpath)
            Dim strFileName As String = strOnTimeDocDepoFile

            ' Containment is checked again here because the fallback path has not been checked
            ' yet.
            If FileSource.Exists AndAlso IsInsideFolder(strRootOrConfFolderPath, FileSource.FullName) Then
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" & strFileName)
                Response.AddHeader("Content-Length", FileSource.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(FileSource.FullName)
                ' Response.End stops the request, so the rest of the method runs only when no file
                ' was sent.
                Response.End()
            End If
        End If
        clsProposalAppendixA = Nothing

    End Sub

    ''' <summary>
    ''' Both paths are made absolute and compared case-insensitively. The trailing separator keeps a
    ''' sibling such as "C:\Up2" from matching base "C:\Up". An empty base means the current
    ''' directory, and any path error yields False.
    ''' </summary>
    Private Function IsInsideFolder(ByVal basePath As String, ByVal candidate As String) As Boolean
        Try
            Dim fullBase As String = Path.GetFullPath(If(String.IsNullOrEmpty(basePath), ".", basePath))
            If Not fullBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then fullBase &= Path.DirectorySeparatorChar
            Dim fullCandidate As String = Path.GetFullPath(candidate)
            Return fullCandidate.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
