Imports RALNETEC.DataAccess

Namespace HRMS
    ''' <summary>A person of the system: an officer, or a registered architect, engineer or consultant.</summary>
    Public Class Expert
        Public Property ExpertID As Long
        Public Property Name As String
        Public Property DesignationID As Integer
        Public Property DepartmentID As Integer
        Public Property OfficeID As Integer
        Public Property OrgId As Integer
        Public Property PostID As Integer
        Public Property RoleID As Integer

        ''' <summary>The person of that ID, or Nothing.</summary>
        Public Function GetExpertByID(ByVal lExpertID As Long, Optional ByVal sConnName As String = "DataSource") As Expert
            Dim dt As DataTable = Db.Table("SELECT * FROM Expert WHERE ExpertID = @p0", lExpertID)
            If dt.Rows.Count = 0 Then Return Nothing
            Dim oExpert As New Expert
            Db.Fill(oExpert, dt.Rows(0))
            Return oExpert
        End Function
    End Class
End Namespace
