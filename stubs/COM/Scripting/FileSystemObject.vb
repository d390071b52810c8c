' Stand-in for the COM class Scripting.FileSystemObject (Windows Script Runtime's file system object),
' over System.IO. Paths are Windows paths: "\" separates folders on any system, and a destination that
' ends with a separator names a folder the file keeps its name in.
Namespace Scripting
    <ProgId("Scripting.FileSystemObject"), ComVisible(True)>
    Public Class FileSystemObject
        Public Sub New()
        End Sub

        Friend Shared Function LocalPath(ByVal fileSpec As String) As String
            If System.IO.Path.DirectorySeparatorChar = "/"c Then Return fileSpec.Replace("\"c, "/"c)
            Return fileSpec
        End Function

        ' The file a copy or move writes: destination itself, or source's name inside it when it ends
        ' with a separator.
        Private Shared Function TargetFile(ByVal source As String, ByVal destination As String) As String
            If destination.EndsWith("\") OrElse destination.EndsWith("/") Then
                Return System.IO.Path.Combine(LocalPath(destination), System.IO.Path.GetFileName(LocalPath(source)))
            End If
            Return LocalPath(destination)
        End Function

        Public Function FileExists(ByVal fileSpec As String) As Boolean
            Return System.IO.File.Exists(LocalPath(fileSpec))
        End Function

        Public Function FolderExists(ByVal folderSpec As String) As Boolean
            Return System.IO.Directory.Exists(LocalPath(folderSpec))
        End Function

        ' Makes one folder. Fails when it already exists or when its parent folder does not.
        Public Function CreateFolder(ByVal path As String) As Folder
            Dim folderPath As String = System.IO.Path.GetFullPath(LocalPath(path))
            If System.IO.Directory.Exists(folderPath) OrElse System.IO.File.Exists(folderPath) Then
                Throw New System.IO.IOException("File already exists: " & path)
            End If
            Dim parent As String = System.IO.Path.GetDirectoryName(folderPath.TrimEnd(System.IO.Path.DirectorySeparatorChar))
            If parent IsNot Nothing AndAlso Not System.IO.Directory.Exists(parent) Then
                Throw New System.IO.DirectoryNotFoundException("Path not found: " & path)
            End If
            Return New Folder(System.IO.Directory.CreateDirectory(folderPath))
        End Function

        ' Deletes the folder and everything in it; force also deletes read-only files.
        Public Sub DeleteFolder(ByVal folderSpec As String, Optional ByVal force As Boolean = False)
            Dim folderPath As String = LocalPath(folderSpec)
            If Not System.IO.Directory.Exists(folderPath) Then
                Throw New System.IO.DirectoryNotFoundException("Path not found: " & folderSpec)
            End If
            If force Then
                For Each filePath As String In System.IO.Directory.GetFiles(folderPath, "*", System.IO.SearchOption.AllDirectories)
                    ClearReadOnly(filePath)
                Next
            End If
            System.IO.Directory.Delete(folderPath, True)
        End Sub

        ' Fails when the file does not exist; force also deletes a read-only file.
        Public Sub DeleteFile(ByVal fileSpec As String, Optional ByVal force As Boolean = False)
            Dim filePath As String = LocalPath(fileSpec)
            If Not System.IO.File.Exists(filePath) Then
                Throw New System.IO.FileNotFoundException("File not found: " & fileSpec, fileSpec)
            End If
            If force Then ClearReadOnly(filePath)
            System.IO.File.Delete(filePath)
        End Sub

        Private Shared Sub ClearReadOnly(ByVal filePath As String)
            Dim attrs As System.IO.FileAttributes = System.IO.File.GetAttributes(filePath)
            If (attrs And System.IO.FileAttributes.ReadOnly) <> 0 Then
                System.IO.File.SetAttributes(filePath, attrs And Not System.IO.FileAttributes.ReadOnly)
            End If
        End Sub

        ' Fails when the target exists and overWriteFiles is False, or when its folder does not exist.
        Public Sub CopyFile(ByVal source As String, ByVal destination As String, Optional ByVal overWriteFiles As Boolean = True)
            System.IO.File.Copy(LocalPath(source), TargetFile(source, destination), overWriteFiles)
        End Sub

        ' Fails when the target already exists.
        Public Sub MoveFile(ByVal source As String, ByVal destination As String)
            System.IO.File.Move(LocalPath(source), TargetFile(source, destination))
        End Sub

        Public Function GetFile(ByVal filePath As String) As File
            Dim info As New System.IO.FileInfo(LocalPath(filePath))
            If Not info.Exists Then Throw New System.IO.FileNotFoundException("File not found: " & filePath, filePath)
            Return New File(info)
        End Function

        Public Function GetFolder(ByVal folderPath As String) As Folder
            Dim info As New System.IO.DirectoryInfo(LocalPath(folderPath))
            If Not info.Exists Then Throw New System.IO.DirectoryNotFoundException("Path not found: " & folderPath)
            Return New Folder(info)
        End Function
    End Class
End Namespace
