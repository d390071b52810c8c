Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A unit (flat, shop) on a sanctioned floor: name, type, carpet area; DeleteStatus 1 marks it deleted.</summary>
    Public Class B_SanctionUnits
        Public Property UnitId As Integer
        Public Property FloorId As Integer
        Public Property Name As String = ""
        Public Property Type As Integer
        Public Property Carpet_Area As Double
        Public Property DeleteStatus As Integer

        Public Function GetUnitsOnFloor(ByVal oFloorId As Object) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT * FROM B_SanctionUnits WHERE FloorId = @p0 ORDER BY UnitId", CLng(Val(If(oFloorId, 0)))))
        End Function

        ''' <summary>Loads the unit of that ID into this object.</summary>
        Public Sub GetUnits(ByVal oUnitId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_SanctionUnits WHERE UnitId = @p0", CLng(Val(If(oUnitId, 0))))
        End Sub

        ''' <summary>Adds this unit; returns its new ID.</summary>
        Public Function SaveSanctionUnits() As Integer
            UnitId = 0
            Return CInt(BP_Rows.Insert(Me, "B_SanctionUnits", "UnitId"))
        End Function

        Public Sub UpdateUnits()
            BP_Rows.Update(Me, "B_SanctionUnits", "UnitId")
        End Sub
    End Class
End Namespace
