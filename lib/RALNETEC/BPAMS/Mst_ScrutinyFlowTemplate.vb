Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A stage of the scrutiny flow template of a service: who (post, person) handles the next level.</summary>
    Public Class Mst_ScrutinyFlowTemplate
        Public Property ID As Long
        Public Property PostId As Long
        Public Property PersonId As Long

        ''' <summary>Loads the stage of level iLevelID of service iServiceID for that drawing sub-status and office; ID stays 0 when there is none.</summary>
        Public Sub GetNextTemplateStage(ByVal iServiceID As Integer, ByVal iLevelID As Integer, ByVal iDwgSubStatus As Integer, ByVal iOfficeID As Integer)
            ID = 0 : PostId = 0 : PersonId = 0
            Dim dt As DataTable = Db.Table("SELECT ID, PostId, PersonId FROM Mst_ScrutinyFlowTemplate WHERE ServiceID = @p0 AND LevelID = @p1 " &
                "AND (DwgSubStatus <= 0 OR DwgSubStatus = @p2) AND (OfficeID <= 0 OR OfficeID = @p3) ORDER BY OfficeID DESC, ID LIMIT 1",
                iServiceID, iLevelID, iDwgSubStatus, iOfficeID)
            If dt.Rows.Count > 0 Then Db.Fill(Me, dt.Rows(0))
        End Sub
    End Class
End Namespace
