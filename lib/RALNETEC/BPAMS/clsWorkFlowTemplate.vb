Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The workflow templates (which zone, ward and service a flow applies to) and their levels.</summary>
    Public Class clsWorkFlowTemplate

        Private Const sMatch As String = " FROM WorkFlowTemplate T WHERE T.IsActive = 1 AND (@p0 <= 0 OR T.ID = @p0) " &
            "AND (T.ZoneID <= 0 OR @p1 <= 0 OR T.ZoneID = @p1) AND (T.WardID <= 0 OR @p2 <= 0 OR T.WardID = @p2) " &
            "AND (T.OfficeID <= 0 OR @p3 <= 0 OR T.OfficeID = @p3) AND (T.ApplicationType <= 0 OR @p4 <= 0 OR T.ApplicationType = @p4) " &
            "AND (T.Title <= 0 OR @p5 <= 0 OR T.Title = @p5)"

        ''' <summary>The templates matching zone, ward and the other keys (-1 or 0: any); ID, ...</summary>
        Public Function GetAllWorkFlowTemplate(ByVal iTemplateID As Integer, ByVal i2 As Integer, ByVal iZoneID As Integer, ByVal iWardID As Integer,
                                               ByVal i5 As Integer, ByVal i6 As Integer, ByVal i7 As Integer, ByVal i8 As Integer,
                                               ByVal i9 As Integer, ByVal i10 As Integer) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT T.*" & sMatch & " ORDER BY T.ID", iTemplateID, iZoneID, iWardID, -1, -1, -1))
        End Function

        ''' <summary>
        ''' The level iFlow (DesignationID, PostID, CurrentLevel, ZoneID, WardID, TemplateID) of the first
        ''' template matching the keys: i2 1, office i3; i2 2, application type i3 and case title i4;
        ''' otherwise zone i3 and ward i4. No row when there is no such level.
        ''' </summary>
        Public Function GetNextflowlevel(ByVal iTemplateID As Integer, ByVal i2 As Integer, ByVal i3 As Integer, ByVal i4 As Integer,
                                         ByVal i5 As Integer, ByVal i6 As Integer, ByVal i7 As Integer, ByVal i8 As Integer,
                                         ByVal iFlow As Integer, ByVal i10 As Integer, Optional ByVal i11 As Integer = -1,
                                         Optional ByVal i12 As Integer = -1) As DataSet
            Dim iZone, iWard, iOffice, iAppType, iTitle As Integer
            iZone = -1 : iWard = -1 : iOffice = -1 : iAppType = -1 : iTitle = -1
            Select Case i2
                Case 1
                    iOffice = i3
                Case 2
                    iAppType = i3
                    iTitle = i4
                Case Else
                    iZone = i3
                    iWard = i4
            End Select
            Return BP_Rows.AsDataSet(Db.Table("SELECT D.DesignationID, D.PostID, D.LevelNo AS CurrentLevel, D.TemplateID, " &
                "CASE WHEN T.ZoneID > 0 THEN T.ZoneID ELSE @p3 END AS ZoneID, T.WardID, T.OfficeID FROM WorkFlowTemplateDetails D " &
                "JOIN WorkFlowTemplate T ON T.ID = D.TemplateID WHERE D.LevelNo = @p6 AND T.ID = (SELECT T.ID" & sMatch & " ORDER BY T.ID LIMIT 1)",
                iTemplateID, iZone, iWard, iOffice, iAppType, iTitle, iFlow))
        End Function
    End Class
End Namespace
