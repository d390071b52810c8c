Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The plot of a proposal in the older structure: what lies on each side, its land use and sub-use (BP_Misc IDs) and location type.</summary>
    Public Class CALRERAPlotDetails
        Public Property ID As Long
        Public Property ProposalID As Integer
        Public Property North As String = ""
        Public Property North_Value As String = ""
        Public Property South As String = ""
        Public Property South_Value As String = ""
        Public Property East As String = ""
        Public Property East_Value As String = ""
        Public Property West As String = ""
        Public Property West_Value As String = ""
        Public Property LandUse As Integer = -1
        Public Property LandSubUse As Integer
        ''' <summary>A clsEnums.enLocationInGeneralDetail.</summary>
        Public Property LocationType As Integer

        ''' <summary>Loads the proposal's plot (that row when lID is above 0) into this object.</summary>
        Public Function GetPlotDetailsRecord(ByVal oProposalID As Object, Optional ByVal lID As Long = 0, Optional ByVal i3 As Integer = 0, Optional ByVal sConnName As String = "TCDataSource") As CALRERAPlotDetails
            BP_Rows.Load(Me, "SELECT * FROM CALRERAPlotDetails WHERE ProposalID = @p0 AND (@p1 <= 0 OR ID = @p1) ORDER BY ID DESC LIMIT 1", CLng(Val(oProposalID)), lID)
            Return Me
        End Function
    End Class
End Namespace
