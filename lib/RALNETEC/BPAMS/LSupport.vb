Namespace RALNETEC.BPAMS
    ''' <summary>Keys of the client pages (BPAMSCommon.getClientPath) the plinth pages open.</summary>
    Public Class LSupport

        ''' <summary>
        ''' The page ids: CKYC is the AddProposal.aspx entry (5, as the other AddProposal.aspx
        ''' look-ups); ViewPlinth follows Plinth (18), as ViewOccupancy (22) follows Occupancy (21).
        ''' </summary>
        Public Enum ClientPath
            CKYC = 5
            ViewPlinth = 19
        End Enum
    End Class
End Namespace
