Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A floor of a sanctioned building's use: name, slab area, height; DeleteStatus 1 marks it deleted. Its units are B_SanctionUnits.</summary>
    Public Class B_SanctionFloors
        Public Property FloorId As Integer
        Public Property BuildingId As Integer
        Public Property BuildingUseId As Integer
        Public Property FloorName As String = ""
        Public Property SlabArea As Double
        Public Property FloorHeight As Double
        Public Property DeleteStatus As Integer

        ''' <summary>The floors of a building (of one of its uses when iBuildingUseId is above 0; Final: not deleted).</summary>
        Public Function GetBuildingFloors(ByVal oBuildingId As Object, Optional ByVal eStatus As B_SanctionBuildings.enBuildStatus = B_SanctionBuildings.enBuildStatus.All,
                Optional ByVal oBuildingUseId As Object = -1, Optional ByVal sOrder As String = "Asc") As DataSet
            Dim sSql As String = "SELECT * FROM B_SanctionFloors WHERE BuildingId = @p0"
            If eStatus = B_SanctionBuildings.enBuildStatus.Final Then sSql &= " AND COALESCE(DeleteStatus, 0) = 0"
            If Val(If(oBuildingUseId, 0)) > 0 Then sSql &= " AND BuildingUseId = @p1"
            Return BP_Rows.AsDataSet(Db.Table(sSql & " ORDER BY FloorId" & If(UCase(Trim(If(sOrder, ""))) = "DESC", " DESC", ""),
                CLng(Val(If(oBuildingId, 0))), CLng(Val(If(oBuildingUseId, 0)))))
        End Function

        ''' <summary>Loads the floor of that ID into this object.</summary>
        Public Sub GetFloorDetailsById(ByVal oFloorId As Object, Optional ByVal eStatus As B_SanctionBuildings.enBuildStatus = B_SanctionBuildings.enBuildStatus.All)
            BP_Rows.Load(Me, "SELECT * FROM B_SanctionFloors WHERE FloorId = @p0", CLng(Val(If(oFloorId, 0))))
        End Sub

        ''' <summary>Adds this floor; returns its new ID.</summary>
        Public Function SaveSanctionFloors() As Integer
            FloorId = 0
            Return CInt(BP_Rows.Insert(Me, "B_SanctionFloors", "FloorId"))
        End Function

        Public Sub UpdateBuildingFloor()
            BP_Rows.Update(Me, "B_SanctionFloors", "FloorId")
        End Sub
    End Class
End Namespace
