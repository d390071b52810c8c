Imports RALNETEC.DataAccess

Namespace HRMS
    Public Class PersonContractor
        Public Property ContractorID As Long
        Public Property Name As String
        Public Property RoleID As Integer
        Public Property OfficeID As Integer
        Public Property OrgId As Integer

        ''' <summary>The contractor of that ID, or Nothing.</summary>
        Public Function GetContractorByID(ByVal lContractorID As Long) As PersonContractor
            Dim dt As DataTable = Db.Table("SELECT * FROM PersonContractor WHERE ContractorID = @p0", lContractorID)
            If dt.Rows.Count = 0 Then Return Nothing
            Dim oContractor As New PersonContractor
            Db.Fill(oContractor, dt.Rows(0))
            Return oContractor
        End Function
    End Class
End Namespace
