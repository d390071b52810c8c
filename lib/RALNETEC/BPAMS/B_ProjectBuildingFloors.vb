Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A floor of a proposed building: name, use and sub-use, height and its areas by use.</summary>
    Public Class B_ProjectBuildingFloors
        Public Property FloorId As Integer
        Public Property BuildingId As Integer
        Public Property FloorName As String = ""
        Public Property FloorUse As Integer
        Public Property FloorSubUse As Integer
        ''' <summary>Height and slab area as the grid posts them (text).</summary>
        Public Property FloorHeight As String = ""
        Public Property TotalSlabArea As String = ""
        Public Property Residential_Area As Double
        Public Property Commercial_Area As Double
        Public Property Industrial_Area As Double
        Public Property Special_Area As Double
        Public Property ParkingArea As Double
        Public Property ServiceArea As Double

        Public Function GetBuildingFloorsByBuildingId(ByVal oBuildingId As Object) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT * FROM B_ProjectBuildingFloors WHERE BuildingId = @p0 ORDER BY FloorId", CLng(Val(If(oBuildingId, 0)))))
        End Function

        ''' <summary>Loads the floor of that ID into this object (FloorId stays 0 when there is none).</summary>
        Public Sub GetDetailByFloorId(ByVal oFloorId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_ProjectBuildingFloors WHERE FloorId = @p0", CLng(Val(If(oFloorId, 0))))
        End Sub

        Public Sub DeleteByFloorID(ByVal oFloorId As Object)
            Db.Execute("DELETE FROM B_ProjectBuildingFloors WHERE FloorId = @p0", CLng(Val(If(oFloorId, 0))))
        End Sub

        ''' <summary>Adds this floor; FloorId holds its new ID.</summary>
        Public Function Save() As Integer
            FloorId = 0
            Return CInt(BP_Rows.Insert(Me, "B_ProjectBuildingFloors", "FloorId"))
        End Function

        Public Sub Update()
            BP_Rows.Update(Me, "B_ProjectBuildingFloors", "FloorId")
        End Sub
    End Class
End Namespace
