' Stand-in for Scripting.Files (the files of a folder, in Windows Script Runtime's file system object).
' Each For Each lists the folder as it is then, so files may be moved or deleted inside the loop.
Namespace Scripting
    <ComVisible(True)>
    Public Class Files
        Implements IEnumerable

        Private ReadOnly Folder As System.IO.DirectoryInfo

        Friend Sub New(ByVal folder As System.IO.DirectoryInfo)
            Me.Folder = folder
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New ArrayList
            For Each info As System.IO.FileInfo In Folder.GetFiles()
                list.Add(New File(info))
            Next
            Return list.GetEnumerator()
        End Function
    End Class
End Namespace
