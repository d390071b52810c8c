Imports RALNETEC.DataAccess

Namespace HRMS
    Public Class PersonContractor
        Public Property ContractorID As Long
        Public Property Name As String
        Public Property RoleID As Integer
        Public Property OfficeID As Integer
        Public Property OrgId As Integer

        ''' <summary>Loads the contractor of that ID into this object and returns it; Nothing when there is none.</summary>
        Public Function GetContractorByID(ByVal lContractorID As Long) As PersonContractor
            Dim dt As DataTable = Db.Table("SELECT * FROM PersonContractor WHERE ContractorID = @p0", lContractorID)
            If dt.Rows.Count = 0 Then Return Nothing
            Db.Fill(Me, dt.Rows(0))
            Return Me
        End Function
    End Class
End Namespace
