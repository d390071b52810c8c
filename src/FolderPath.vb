' Builds a per-proposal working folder under the Proposal directory of the upload root. It seeds
' the folder with a copy of Data.XML, creates Images, Report and Drawings subfolders, puts the
' logo in Report, and copies the attachments of a message document into the folder. IsInsideFolder
' confines the folder and logo paths to Proposal before anything is written. Each stage has its
' own Try with an empty Catch, so a failure in one stage still lets the later ones run, and no
' error ever reaches the caller.
Imports System.Web.HttpContext
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports CSMsgFLow
Imports seConfigBPAMS.Config_Session
Imports seConfig.Config_Application

Public Class FolderPath

    Public Shared Sub CreateFolderPath(ByVal iDocId As Long, ByVal sFolderName As String, ByVal sLogoImageName As String)
        Try
            Dim oAttachment As ArrayList
            Dim i As Integer
            Dim s As String
            Dim strFilePath As String
            Dim strFolderPath As String
            ' The root is joined directly to "Proposal\", so it must already end with a separator.
            Dim PhysicalPath = UploadedFilePhysicalPath()
            strFolderPath = "Proposal\" & sFolderName
            Dim Path As String = PhysicalPath & strFolderPath
            ' A folder name such as "..\x" resolves outside Proposal, so the method returns
            ' without creating anything.
            If Not IsInsideFolder(PhysicalPath & "Proposal\", Path) Then
                Exit Sub
            End If
            Try

                If Not (File.Exists(Path)) Then
                    Directory.CreateDirectory(Path)

                    ' The copy does not overwrite, so an existing Data.xml makes it throw, and the
                    ' empty Catch swallows that.
                    File.Copy(PhysicalPath & "Proposal\Data.XML", Path & "\Data.xml")

                End If
            Catch ex As Exception

            End Try
            Dim Path2 As String
            Path2 = strFolderPath & "\Images"
            Try
                Path = PhysicalPath & Path2
                If Not (File.Exists(Path)) Then
                    Directory.CreateDirectory(Path)
                End If
            Catch ex As Exception

            End Try

            Dim path3 As String
            path3 = strFolderPath & "\Report"
            Try
                Path = PhysicalPath & path3

                If Not (File.Exists(Path)) Then
                    Directory.CreateDirectory(Path)
                    ' A logo name with ".." segments fails one of these checks and is not copied.
                    If IsInsideFolder(PhysicalPath & "Proposal\", PhysicalPath & "Proposal\" & sLogoImageName) AndAlso IsInsideFolder(Path, Path & "\" & sLogoImageName) Then
                        File.Copy(PhysicalPath & "Proposal\" & sLogoImageName, Path & "\" & sLogoImageName)
                    End If
                End If
            Catch ex As Exception
            End Try
            Dim objMessage As New VMsgDocument()
            Try

                Dim strDirectorys() As String
                Dim strFiles() As String
                Path = PhysicalPath & strFolderPath
                If Directory.Exists(Path) Then
                    strDirectorys = Directory.GetDirectories(Path)
                    strFiles = Directory.GetFiles(Path)

                    ' CInt throws OverflowException for ids beyond Integer range, which skips both
                    ' the attachments and Drawings.
                    objMessage = objMessage.GetDocumentById(CInt(iDocId), 0)
                    With objMessage
                        oAttachment = .Attachments
                        i = oAttachment.Count
                        For i = 0 To (oAttachment.Count - 1)
                            s = oAttachment(i).Attachment
                            ' Attachment paths are relative to the upload root, and only the file
                            ' name is kept at the destination.
                            strFilePath = PhysicalPath & s
                            ' A name that already exists is overwritten, so a repeated setup
                            ' still reaches the remaining attachments and the Drawings folder,
                            ' which share this Try.
                            File.Copy(strFilePath, Path & "\" & System.IO.Path.GetFileName(s), True)
                        Next
                    End With

                    Path = PhysicalPath & strFolderPath & "/Drawings"
                    If Not (File.Exists(Path)) Then
                        Directory.CreateDirectory(Path)

                    End If

                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try
    End Sub

    Private Shared Function IsInsideFolder(ByVal sBase As String, ByVal sCandidate As String) As Boolean
        Dim sFullBase As String = System.IO.Path.GetFullPath(sBase).TrimEnd("\"c, "/"c) & System.IO.Path.DirectorySeparatorChar
        Dim sFullCandidate As String = System.IO.Path.GetFullPath(sCandidate)
        Return sFullCandidate.StartsWith(sFullBase, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
