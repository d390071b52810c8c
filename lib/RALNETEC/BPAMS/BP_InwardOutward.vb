Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The inward and outward register entries of a proposal (the number an application or letter got).</summary>
    Public Class BP_InwardOutward
        Public Property ID As Long
        Public Property ProposalID As Integer
        ''' <summary>A clsEnums.enInwardOutwardType.</summary>
        Public Property InwardOutwardType As Integer
        ''' <summary>A clsEnums.enInwardOutwardCategory.</summary>
        Public Property Category As Integer
        ''' <summary>The register number; Nothing when the proposal has no such entry.</summary>
        Public Property InwardOutwardNo As String

        ''' <summary>Loads the proposal's latest entry of that type and category into this object (of that ID when above 0).</summary>
        Public Function GetInwardOutwardDetail(ByVal oProposalID As Object, ByVal iType As Integer, ByVal iCategory As Integer, Optional ByVal lID As Long = -1) As BP_InwardOutward
            BP_Rows.Load(Me, "SELECT * FROM BP_InwardOutward WHERE ProposalID = @p0 AND InwardOutwardType = @p1 AND Category = @p2" &
                " AND (@p3 <= 0 OR ID = @p3) ORDER BY ID DESC LIMIT 1", CLng(Val(oProposalID)), iType, iCategory, lID)
            Return Me
        End Function
    End Class
End Namespace
