Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The plots of a colony, with their land use (a BP_Misc ID) and whether they are verified.</summary>
    Public Class BP_ColonyPlots

        ''' <summary>Which plots GetListOfPlots lists: All, or only the active or inactive ones.</summary>
        Public Enum enActivePlot
            All = -1
        End Enum

        Public Property PlotID As Integer
        Public Property LandUse As Integer

        ''' <summary>The plots of a colony (PlotID, PlotName, VerifiedFlag, LandUse), by name; psActivePlot 0/1 keeps the inactive/active ones.</summary>
        Public Function GetListOfPlots(ByVal oColonyID As Object, Optional ByVal o2 As Object = Nothing, Optional ByVal o3 As Object = Nothing,
                Optional ByVal o4 As Object = Nothing, Optional ByVal o5 As Object = Nothing, Optional ByVal psActivePlot As enActivePlot = enActivePlot.All) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT PlotID, PlotName, VerifiedFlag, LandUse FROM BP_ColonyPlots WHERE ColonyID = @p0" &
                " AND (@p1 = -1 OR IsActive = @p1) ORDER BY PlotName", CLng(Val(oColonyID)), CInt(psActivePlot)))
        End Function

        ''' <summary>Loads the plot of that ID into this object.</summary>
        Public Function GetMyDetail(ByVal oPlotID As Object, Optional ByVal sConnName As String = "TCDataSource") As BP_ColonyPlots
            BP_Rows.Load(Me, "SELECT * FROM BP_ColonyPlots WHERE PlotID = @p0", CLng(Val(oPlotID)))
            Return Me
        End Function
    End Class
End Namespace
