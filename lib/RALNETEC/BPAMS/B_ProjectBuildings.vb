Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A proposed building on a proposal's plot: name, use, type, height, floors, margins and the like.</summary>
    Public Class B_ProjectBuildings
        Public Property BuildingId As Integer
        Public Property ProposalId As Integer
        Public Property PlotId As Integer
        Public Property BuildingName As String = ""
        ''' <summary>Use, sub-use and type codes (kept as text, as the grids post them).</summary>
        Public Property BuildingUse As String = ""
        Public Property BuildingSubUse As String = ""
        Public Property BuildingType As String = ""
        Public Property BuildingStructure As Integer
        Public Property SeatingCapacity As String = ""
        Public Property BuildingHeight As String = ""
        Public Property NoofFloors As Integer
        Public Property NoOfWCs As Integer
        Public Property BuiltUpArea As Double
        Public Property TerraceArea As Double
        Public Property Margin_Front As Double
        Public Property Margin_Rear As Double
        Public Property Margin_Side1 As Double
        Public Property Margin_Side2 As Double
        Public Property PermissibleBasement As Integer
        Public Property BasementArea As Double
        Public Property RefugeFloorLevel As String = ""
        Public Property FireConnection As String = ""
        Public Property WalkWayConnection As String = ""
        Public Property PorchProjection As String = ""

        ''' <summary>The buildings of a plot (iPlotId above 0) or of a proposal (iProposalId above 0).</summary>
        Public Function GetAllProjectBuildings(Optional ByVal oPlotId As Object = -1, Optional ByVal oProposalId As Object = -1, Optional ByVal s3 As String = "",
                Optional ByVal sConnName As String = "DataSource") As DataSet
            Dim sSql As String = "SELECT * FROM B_ProjectBuildings WHERE 1 = 1"
            If Val(If(oPlotId, 0)) > 0 Then sSql &= " AND PlotId = @p0"
            If Val(If(oProposalId, 0)) > 0 Then sSql &= " AND ProposalId = @p1"
            If Val(If(oPlotId, 0)) <= 0 AndAlso Val(If(oProposalId, 0)) <= 0 Then sSql &= " AND 0 = 1"
            Return BP_Rows.AsDataSet(Db.Table(sSql & " ORDER BY BuildingId", CLng(Val(If(oPlotId, 0))), CLng(Val(If(oProposalId, 0)))))
        End Function

        ''' <summary>The buildings on the plots of a colony (B_Colony_Plots.ColonyID).</summary>
        Public Function GetByColonyID(ByVal oColonyId As Object) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT b.* FROM B_ProjectBuildings b JOIN B_Colony_Plots p ON p.PlotID = b.PlotId WHERE p.ColonyID = @p0 ORDER BY b.BuildingId",
                CLng(Val(If(oColonyId, 0)))))
        End Function

        ''' <summary>Loads the building of that ID into this object.</summary>
        Public Sub GetProjectBuildingsById(ByVal oBuildingId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_ProjectBuildings WHERE BuildingId = @p0", CLng(Val(If(oBuildingId, 0))))
        End Sub

        ''' <summary>Adds this building; BuildingId holds its new ID.</summary>
        Public Function Save() As Integer
            BuildingId = 0
            Return CInt(BP_Rows.Insert(Me, "B_ProjectBuildings", "BuildingId"))
        End Function

        Public Sub UpdateProjectBuildings()
            BP_Rows.Update(Me, "B_ProjectBuildings", "BuildingId")
        End Sub

        Public Sub DeleteByID(ByVal oBuildingId As Object)
            Db.Execute("DELETE FROM B_ProjectBuildings WHERE BuildingId = @p0", CLng(Val(If(oBuildingId, 0))))
        End Sub
    End Class
End Namespace
