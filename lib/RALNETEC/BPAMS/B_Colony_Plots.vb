Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The plot of a proposal: name, area, land use and sub-use, zone, location type, road width, boundaries, aerodrome data, built-up area.</summary>
    Public Class B_Colony_Plots
        Public Property PlotID As Integer
        Public Property ProposalId As Integer
        Public Property PlotName As String = ""
        Public Property PlotArea As Double
        Public Property PlotStatus As Integer
        Public Property LandUse As Integer
        Public Property LandSubUse As Integer
        Public Property LocationType As Integer
        Public Property AreaZone As String = ""
        Public Property RoadWidth As Double
        Public Property TotalBuiltupArea As Double
        Public Property ReadyRecValue As Double
        Public Property North As String = ""
        Public Property North_Value As String = ""
        Public Property South As String = ""
        Public Property South_Value As String = ""
        Public Property East As String = ""
        Public Property East_Value As String = ""
        Public Property West As String = ""
        Public Property West_Value As String = ""
        Public Property Aerodrometype As Integer
        Public Property Aero_Distance As Double

        ''' <summary>Loads the plot of that PlotID (when above 0), else the first plot of the proposal; Nothing when there is none.</summary>
        Public Function GetPlotDetails(Optional ByVal oPlotId As Object = 0, Optional ByVal oProposalId As Object = 0, Optional ByVal sConnName As String = "DataSource") As B_Colony_Plots
            Dim lPlotId As Long = CLng(Val(If(oPlotId, 0)))
            Dim bFound As Boolean
            If lPlotId > 0 Then
                bFound = BP_Rows.Load(Me, "SELECT * FROM B_Colony_Plots WHERE PlotID = @p0", lPlotId)
            Else
                bFound = BP_Rows.Load(Me, "SELECT * FROM B_Colony_Plots WHERE ProposalId = @p0 ORDER BY PlotID LIMIT 1", CLng(Val(If(oProposalId, 0))))
            End If
            If bFound Then Return Me
            Return Nothing
        End Function
    End Class
End Namespace
