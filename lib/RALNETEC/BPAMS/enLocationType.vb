Namespace RALNETEC.BPAMS
    ''' <summary>Location type of a plot (B_Colony_Plots.LocationType).</summary>
    Public Enum enLocationType
        Urban = 1
        SubUrban = 2
    End Enum
End Namespace
