Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A developer firm and the person (an ExpertID) who represents it.</summary>
    Public Class B_FirmDetails
        Public Property FirmId As Integer
        Public Property FirmName As String = ""
        Public Property PersonId As Integer

        ''' <summary>Loads the firm of that ID into this object.</summary>
        Public Sub GetFirmDetailById(ByVal oFirmId As Object, Optional ByVal sConnName As String = "DataSource")
            BP_Rows.Load(Me, "SELECT * FROM B_FirmDetails WHERE FirmId = @p0", CLng(Val(If(oFirmId, 0))))
        End Sub
    End Class
End Namespace
