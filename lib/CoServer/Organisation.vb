Imports RALNETEC.DataAccess

Namespace CoServer
    Public Class Organisation
        Public Property OrgID As Integer
        Public Property OrgNm As String
        Public Property OrgShortNm As String

        ''' <summary>The organisation of that ID, or Nothing.</summary>
        Public Function GetOrganisationByID(ByVal iOrgID As Integer) As Organisation
            Dim dt As DataTable = Db.Table("SELECT * FROM Organisation WHERE OrgID = @p0", iOrgID)
            If dt.Rows.Count = 0 Then Return Nothing
            Dim oOrg As New Organisation
            Db.Fill(oOrg, dt.Rows(0))
            Return oOrg
        End Function
    End Class
End Namespace
