' Stand-in for Scripting.Folder (a folder of Windows Script Runtime's file system object), over
' System.IO.DirectoryInfo.
Namespace Scripting
    <ComVisible(True)>
    Public Class Folder
        Private ReadOnly Info As System.IO.DirectoryInfo

        Friend Sub New(ByVal info As System.IO.DirectoryInfo)
            Me.Info = info
        End Sub

        ' The files directly in this folder.
        Public ReadOnly Property Files() As Files
            Get
                Return New Files(Info)
            End Get
        End Property
    End Class
End Namespace
