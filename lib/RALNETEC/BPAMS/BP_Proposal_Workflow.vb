Namespace RALNETEC.BPAMS
    ''' <summary>The site part of a proposal's workflow.</summary>
    Public Class BP_Proposal_Workflow
        ''' <summary>Site state, as BP_Proposal_Status.SiteSubStatus (2: the visit rejected the site).</summary>
        Public Enum enSiteStatus
            SitevisitNotDone = 0
            SitevisitDone = 2
            SiteAccepted = 3
        End Enum
    End Class
End Namespace
