Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The sanctioned plot data of a proposal, once as per drawing (read from the AutoDCR output)
    ''' and once as per authority (PlotDetailsType, a clsEnums.enPlotDetails value): areas, FSI,
    ''' coverage, TDR, parking and the ready-reckoner rate. Its buildings are B_SanctionBuildings.
    ''' </summary>
    Public Class B_SanctionPlots
        ''' <summary>
        ''' PlotID is the key that UpdatePlotData writes by. SaveAuhtorityData and CopyRows leave it
        ''' out of the copied columns, so each copy gets the ID that Db.Insert returns.
        ''' </summary>
        Public Property PlotID As Integer
        Public Property PlotUse As Integer
        Public Property PlotSubUse As Integer
        Public Property GrossPlotArea As Double
        Public Property NetPlotArea As Double
        Public Property BalancePlotArea As Double
        Public Property NetPlotArea_Plus_Addition As Double
        Public Property Average_PlotWidth As Double
        Public Property Average_PlotDepth As Double
        Public Property Internal_RoadArea As Double
        Public Property TotalCoverage As Double
        Public Property Excess_Coverage As Double
        Public Property Excess_Tenement As Double
        Public Property Excess_Balacony As Double
        Public Property ClubHouse_Area As Double
        Public Property Slum_TDRArea As Double
        Public Property Amenity_TDRArea As Double
        Public Property Existing_StructureArea As Double
        Public Property Surrendered_Area As Double
        Public Property TemporaryConstArea As Double
        Public Property ExtraFSI As Double
        Public Property PROP_FSI As Double
        Public Property AdditionalFSI As Double
        Public Property Hardship_Area As Double
        Public Property SubStructure_No As Double
        Public Property SubStructure_Area As Double
        Public Property Podium As Double
        Public Property IndUnit_No As Double
        Public Property Consume_FSI As Double
        Public Property Perm_FSI As Double
        Public Property Existing_FSI As Double
        Public Property Amenity_Area As Double
        Public Property Openspace_Area As Double
        Public Property DPRoad_Area As Double
        Public Property Roadwidening_Area As Double
        Public Property PROP_BUA As Double
        Public Property Reservation_Area As Double
        Public Property Vshafthardship_Area As Double
        Public Property BasementStore As Double
        Public Property Total_BasementArea As Double
        Public Property TotalParkingArea As Double
        Public Property ReadyRecknorRate As Double
        Public Property Radarodabasement As Double
        Public Property ExcavationforBasement As Double
        Public Property ExcavationPerFooting As Double

        ''' <summary>Loads the proposal's plot data of that kind (a clsEnums.enPlotDetails value; -1 any) into this object; Nothing when there is none.</summary>
        Public Function GetSanctionPlots(ByVal oProposalId As Object, Optional ByVal iPlotDetails As Integer = -1) As B_SanctionPlots
            ' ProposalId and PlotDetailsType are columns of the table but not properties here, so
            ' the filter is built in SQL and not read back from this object.
            Dim sSql As String = "SELECT * FROM B_SanctionPlots WHERE ProposalId = @p0"
            If iPlotDetails >= 0 Then sSql &= " AND PlotDetailsType = @p1"
            ' iPlotDetails is always bound as @p1, even when the filter is left out (-1). ORDER BY
            ' PlotID LIMIT 1 picks the lowest-ID plot when several match, and Load's result
            ' decides between Me and Nothing.
            If BP_Rows.Load(Me, sSql & " ORDER BY PlotID LIMIT 1", CLng(Val(If(oProposalId, 0))), iPlotDetails) Then Return Me
            Return Nothing
        End Function

        ''' <summary>The proposal's plot rows of that kind (sPlotDetails a number; empty for any).</summary>
        Public Function GetSanctionPlotsByProposalId(ByVal oProposalId As Object, Optional ByVal sPlotDetails As String = "") As DataTable
            Dim sSql As String = "SELECT * FROM B_SanctionPlots WHERE ProposalId = @p0"
            ' "-1", an empty string or any non-numeric text drops the kind filter. The second
            ' value is still bound (Val("") gives 0) but is then unused.
            If IsNumeric(Trim(If(sPlotDetails, ""))) AndAlso Val(sPlotDetails) >= 0 Then sSql &= " AND PlotDetailsType = @p1"
            Return Db.Table(sSql & " ORDER BY PlotID", CLng(Val(If(oProposalId, 0))), CLng(Val(If(sPlotDetails, 0))))
        End Function

        ''' <summary>Copies a plot's data (lPlotId, else the proposal's first plot) with its buildings, uses, floors and units as the proposal's data of kind iPlotDetails (the authority's copy).</summary>
        Public Sub SaveAuhtorityData(ByVal oProposalId As Object, ByVal oPlotId As Object, ByVal iPlotDetails As Integer)
            ' An oPlotId of 0 or below means the source is chosen here, not by the caller.
            Dim lPlotId As Long = CLng(Val(If(oPlotId, 0)))
            If lPlotId <= 0 Then
                ' The source is the lowest PlotID of the proposal whose kind differs from the
                ' target kind, so copying into the authority kind reads the other kind's row.
                ' Under SQL comparison rules, rows with a NULL PlotDetailsType never match <>.
                Dim oFirst As Object = Db.Scalar("SELECT MIN(PlotID) FROM B_SanctionPlots WHERE ProposalId = @p0 AND PlotDetailsType <> @p1", CLng(Val(If(oProposalId, 0))), iPlotDetails)
                ' With no source plot, nothing is written.
                If oFirst Is Nothing OrElse IsDBNull(oFirst) Then Return
                lPlotId = CLng(oFirst)
            End If
            Dim oCols As List(Of String) = BP_Rows.Columns("B_SanctionPlots")
            ' These three columns are left out because the INSERT below sets ProposalId and
            ' PlotDetailsType from @p0/@p1, and PlotID comes from the insert.
            oCols.RemoveAll(Function(s) s = "PlotID" OrElse s = "PlotDetailsType" OrElse s = "ProposalId")
            Dim sCols As String = String.Join(", ", oCols)
            ' INSERT ... SELECT copies every other column straight from the source row in the
            ' database, so this object's properties play no part in the copy.
            Dim lNewPlotId As Long = Db.Insert("INSERT INTO B_SanctionPlots (ProposalId, PlotDetailsType, " & sCols & ") SELECT @p0, @p1, " & sCols & " FROM B_SanctionPlots WHERE PlotID = @p2",
                CLng(Val(If(oProposalId, 0))), iPlotDetails, lPlotId)
            ' Each entry maps an old building ID to its copy's ID, and the children of each
            ' building are copied under the new ID.
            For Each oBuilding In CopyRows("B_SanctionBuildings", "BuildingId", "PlotId", lPlotId, lNewPlotId)
                ' The use map is kept so that the copied floors, which still point at the old
                ' uses, can be repointed.
                Dim oUses As Dictionary(Of Long, Long) = CopyRows("B_SanctionBuildingUse", "BuildingUseId", "BuildingId", oBuilding.Key, oBuilding.Value)
                For Each oFloor In CopyRows("B_SanctionFloors", "FloorId", "BuildingId", oBuilding.Key, oBuilding.Value)
                    ' CopyRows copies BuildingUseId as an ordinary column, so the new floor still
                    ' holds the old use ID. For example, floor 50 under use 7, with use 7 copied
                    ' as 12, gives a new floor that holds 7.
                    Dim lUseId As Long = CLng(Val(Db.Scalar("SELECT BuildingUseId FROM B_SanctionFloors WHERE FloorId = @p0", oFloor.Value)))
                    ' Continuing the example, the new floor is moved to use 12. A use ID that is
                    ' not one of this building's copied uses (such as 0) is left as it is.
                    If oUses.ContainsKey(lUseId) Then Db.Execute("UPDATE B_SanctionFloors SET BuildingUseId = @p0 WHERE FloorId = @p1", oUses(lUseId), oFloor.Value)
                    ' Units are the last level, so the returned map is not needed.
                    CopyRows("B_SanctionUnits", "UnitId", "FloorId", oFloor.Key, oFloor.Value)
                Next
            Next
        End Sub

        ''' <summary>Copies the rows of sTable under parent lParentId to parent lNewParentId; returns the new keys by the old ones.</summary>
        Private Shared Function CopyRows(ByVal sTable As String, ByVal sKey As String, ByVal sParent As String, ByVal lParentId As Long, ByVal lNewParentId As Long) As Dictionary(Of Long, Long)
            Dim oCols As List(Of String) = BP_Rows.Columns(sTable)
            ' The key is dropped so the insert gives each copy a new ID, and the parent column is
            ' dropped because the INSERT sets it from @p0.
            oCols.RemoveAll(Function(s) s = sKey OrElse s = sParent)
            Dim sCols As String = String.Join(", ", oCols)
            Dim oNew As New Dictionary(Of Long, Long)
            ' Table and column names are concatenated into the SQL, and the callers in this file
            ' pass fixed names. Ordering by key makes the copies in the same order as the
            ' originals.
            For Each dr As DataRow In Db.Table("SELECT " & sKey & " FROM " & sTable & " WHERE " & sParent & " = @p0 ORDER BY " & sKey, lParentId).Rows
                ' Each row is copied by its own INSERT ... SELECT. A parent with no rows yields an
                ' empty map.
                oNew(CLng(dr(0))) = Db.Insert("INSERT INTO " & sTable & " (" & sParent & ", " & sCols & ") SELECT @p0, " & sCols & " FROM " & sTable & " WHERE " & sKey & " = @p1",
                    lNewParentId, CLng(dr(0)))
            Next
            ' The map is keyed by the old ID and holds the new one.
            Return oNew
        End Function

        ''' <summary>Writes this plot's data.</summary>
        Public Sub UpdatePlotData()
            ' PlotID must be set first, for example by GetSanctionPlots, or no stored row is
            ' matched.
            BP_Rows.Update(Me, "B_SanctionPlots", "PlotID")
        End Sub

        ''' <summary>Removes the proposal's plot data of that kind (-1 any) with its buildings, uses, floors and units.</summary>
        Public Sub DeleteplotData(ByVal oProposalId As Object, Optional ByVal iPlotDetails As Integer = -1)
            ' The plot list is a subquery re-run by every statement below. With -1 the @p1 value
            ' is bound but not referenced.
            Dim sPlots As String = "SELECT PlotID FROM B_SanctionPlots WHERE ProposalId = @p0" & If(iPlotDetails >= 0, " AND PlotDetailsType = @p1", "")
            Dim sBuildings As String = "SELECT BuildingId FROM B_SanctionBuildings WHERE PlotId IN (" & sPlots & ")"
            Dim lProposalId As Long = CLng(Val(If(oProposalId, 0)))
            ' Deletion runs from units up to plots because each subquery reaches its rows through
            ' the parent level. Removing a parent first would leave its children unmatched and
            ' behind.
            Db.Execute("DELETE FROM B_SanctionUnits WHERE FloorId IN (SELECT FloorId FROM B_SanctionFloors WHERE BuildingId IN (" & sBuildings & "))", lProposalId, iPlotDetails)
            Db.Execute("DELETE FROM B_SanctionFloors WHERE BuildingId IN (" & sBuildings & ")", lProposalId, iPlotDetails)
            Db.Execute("DELETE FROM B_SanctionBuildingUse WHERE BuildingId IN (" & sBuildings & ")", lProposalId, iPlotDetails)
            Db.Execute("DELETE FROM B_SanctionBuildings WHERE PlotId IN (" & sPlots & ")", lProposalId, iPlotDetails)
            ' Plots go last since every earlier statement finds its rows through them.
            Db.Execute("DELETE FROM B_SanctionPlots WHERE PlotID IN (" & sPlots & ")", lProposalId, iPlotDetails)
        End Sub
    End Class
End Namespace
