' Stand-in for Scripting.File (a file of Windows Script Runtime's file system object), over
' System.IO.FileInfo.
Namespace Scripting
    <ComVisible(True)>
    Public Class File
        Private ReadOnly Info As System.IO.FileInfo

        Friend Sub New(ByVal info As System.IO.FileInfo)
            Me.Info = info
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return Info.Name
            End Get
        End Property

        ' Bytes, read from the disk each time.
        Public ReadOnly Property Size() As Long
            Get
                Info.Refresh()
                Return Info.Length
            End Get
        End Property
    End Class
End Namespace
