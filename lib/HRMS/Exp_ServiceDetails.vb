Imports RALNETEC.DataAccess

Namespace HRMS
    ''' <summary>
    ''' A person's service record: the department and office served in and, for a consultant, the
    ''' end of the registration (RelievingDate).
    ''' </summary>
    Public Class Exp_ServiceDetails
        Public Property ExpertID As Long
        Public Property DepartmentId As Integer

        ''' <summary>Loads the person's current service record (iServiceID 0), or that record, into this object and returns it; Nothing when none.</summary>
        Public Function GetExpertServiceDetailsById(ByVal lExpertID As Long, ByVal iServiceID As Integer) As Exp_ServiceDetails
            Dim dt As DataTable = Db.Table("SELECT * FROM Exp_ServiceDetails WHERE ExpertID = @p0 AND (@p1 = 0 OR ServiceID = @p1) ORDER BY ServiceID DESC LIMIT 1", lExpertID, iServiceID)
            If dt.Rows.Count = 0 Then Return Nothing
            Db.Fill(Me, dt.Rows(0))
            Return Me
        End Function
    End Class
End Namespace
