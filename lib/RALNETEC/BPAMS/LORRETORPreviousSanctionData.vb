Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The plot data of a proposal's AutoDCR scrutiny (areas, FSI, coverage, use): one row per
    ''' import, the latest being the proposal's current one. Its buildings and floors are
    ''' LORRETORSanctBuildingFloor rows with the same PrevSanctionID.
    ''' </summary>
    Public Class LORRETORPreviousSanctionData
        Public Property PrevSanctionID As Long
        Public Property ProposalID As Long
        Public Property BuildingUseGroup As String = ""
        Public Property ZoneName As String = ""
        Public Property GrossPlotAreaMini As Double
        Public Property NetPlotArea As Double
        Public Property PermissibleFSI As Double
        Public Property PermissibleFloorArea As Double
        Public Property TDRArea As Double
        Public Property TotalPermissibleFloorArea As Double
        Public Property ProposedFloorArea As Double
        Public Property ExcessBalcony As Double
        Public Property ExistingFloorArea As Double
        Public Property ConsideredMinAreaOfPlot As Double
        Public Property TotalBuildUpArea As Double
        Public Property ResidentailFSIArea As Double
        Public Property CommercialFSIArea As Double
        Public Property IndustrialFSIArea As Double
        Public Property SpecialUseFSIArea As Double
        Public Property ConsumedFSI As Double
        Public Property RoadWidth As Double
        Public Property AveragePlotWidth As Double
        Public Property AveragePlotDepth As Double
        Public Property FrontageArea As Double
        Public Property OpenParking As Double
        Public Property SetbackArea As Double
        Public Property PermCoverage As Double
        Public Property ExistingCoverage As Double
        Public Property PlotSubUse As String = ""
        Public Property PlotUseCode As String = ""
        Public Property PlotSubUseCode As String = ""
        Public Property TotalConstructedArea As Double
        Public Property LengthOfBuildWall As Double
        Public Property HeightOfBuildWall As Double
        Public Property CreatedOn As Date = Now
        Public Property LastModified As Date = Now
        ''' <summary>2 for a row imported from Data.xml.</summary>
        Public Property CurrentActive As Integer

        ''' <summary>
        ''' Loads the proposal's latest row (lPrevSanctionID &gt; 0: that row) into this object and
        ''' returns it; PrevSanctionID is 0 when the proposal has none.
        ''' </summary>
        Public Function GetPreviousSanctionData(ByVal oProposalID As Object, Optional ByVal lPrevSanctionID As Long = 0) As LORRETORPreviousSanctionData
            Dim lProposalID As Long = CLng(Val(If(oProposalID Is Nothing OrElse IsDBNull(oProposalID), "", oProposalID.ToString)))
            Dim dt As DataTable = Db.Table("SELECT * FROM LORRETORPreviousSanctionData WHERE ProposalID = @p0" &
                                           If(lPrevSanctionID > 0, " AND PrevSanctionID = @p1", "") & " ORDER BY PrevSanctionID DESC LIMIT 1", lProposalID, lPrevSanctionID)
            PrevSanctionID = 0
            If dt.Rows.Count > 0 Then clsDataAccessFunctions.FillAnyCase(Me, dt.Rows(0))
            Return Me
        End Function

        ''' <summary>Adds this row; returns and sets PrevSanctionID.</summary>
        Public Function CreatePreviousSanctionData() As Long
            Dim sCols As New List(Of String)
            For Each oProp In GetType(LORRETORPreviousSanctionData).GetProperties()
                If oProp.Name <> "PrevSanctionID" Then sCols.Add(oProp.Name)
            Next
            PrevSanctionID = 0
            PrevSanctionID = clsDataAccessFunctions.SaveRow(Me, "LORRETORPreviousSanctionData", "PrevSanctionID", sCols.ToArray())
            Return PrevSanctionID
        End Function

        ''' <summary>Removes the proposal's rows (lPrevSanctionID &gt; 0: that row only) with their buildings and floors.</summary>
        Public Sub DeletePreviousSanactionData(ByVal oProposalID As Object, Optional ByVal lPrevSanctionID As Long = -1)
            Dim lProposalID As Long = CLng(Val(If(oProposalID Is Nothing OrElse IsDBNull(oProposalID), "", oProposalID.ToString)))
            Dim sWhere As String = " WHERE ProposalID = @p0" & If(lPrevSanctionID > 0, " AND PrevSanctionID = @p1", "")
            Db.Execute("DELETE FROM LORRETORSanctBuildingFloor WHERE PrevSanctionID IN (SELECT PrevSanctionID FROM LORRETORPreviousSanctionData" & sWhere & ")", lProposalID, lPrevSanctionID)
            Db.Execute("DELETE FROM LORRETORPreviousSanctionData" & sWhere, lProposalID, lPrevSanctionID)
        End Sub
    End Class
End Namespace
