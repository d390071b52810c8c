Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The uses (use and sub-use) of a sanctioned building; its floors are B_SanctionFloors.</summary>
    Public Class B_SanctionBuildingUse
        ''' <summary>The uses of a building: BuildingUseId, BuildingId, BuildingUse, BuildingSubUse.</summary>
        Public Function GetSantionBuildingUse(ByVal oBuildingId As Object) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT * FROM B_SanctionBuildingUse WHERE BuildingId = @p0 ORDER BY BuildingUseId", CLng(Val(If(oBuildingId, 0)))))
        End Function
    End Class
End Namespace
