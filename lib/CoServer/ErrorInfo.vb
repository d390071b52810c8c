Namespace CoServer
    ''' <summary>The error a data class reports through its VErr property.</summary>
    Public Class ErrorInfo
        Public Property Description As String

        Public Sub New(ByVal sDescription As String)
            Description = sDescription
        End Sub
    End Class
End Namespace
