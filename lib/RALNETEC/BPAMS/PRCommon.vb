Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' Status values of a proposal's scrutiny, as BP_Proposal_Status stores them (DocSubStatus,
    ''' DwgSubStatus, DwgVerifyState, SiteSubStatus) and as CSMsgFLow keeps a message's State.
    ''' </summary>
    Public Class PRCommon

        ''' <summary>Message state (CSMsgFLow Message.State): 3 approved, as ProposalAppendixA.ProposalStatus "3".</summary>
        Public Enum enPRState
            approved = 3
        End Enum

        ''' <summary>
        ''' DocSubStatus, the hard copies: 0 not received (a new proposal), 1 received,
        ''' 2 with mistakes, 3 verified (the document choices of ChangeStatusbyAuthority are 2 and 3).
        ''' </summary>
        Public Enum enHardDocStatus
            Not_Received = 0
            Which_has_mistake = 2
        End Enum

        ''' <summary>DwgVerifyState: 1 verified, 2 verified with errors (the technical choices of ChangeStatusbyAuthority).</summary>
        Public Enum enDwgVerificationStatus
            VerifiedWithErr = 2
        End Enum

        ''' <summary>
        ''' DwgSubStatus, the drawing scrutiny: 1 once the scrutiny report is generated ("Scrutiny
        ''' Done"); 5, 7, 8 and 14 are the states AutoDCR.asmx marks done, so none of these uses them.
        ''' </summary>
        Public Enum enScrutinyDwReceived
            Generated = 1
            Objection_Raised = 2
            DCPR_Objection = 3
            DCPR_Initial_approval_Given = 4
            Draft_Demand_Generated = 6
            Structure_Drawing_Generated = 9
            Structure_Drawing_Aprroval = 10
        End Enum

        ''' <summary>SiteSubStatus: 0 no site visit yet, 1 appointment fixed (the site choices of ChangeStatusbyAuthority are 1 and 2).</summary>
        Public Enum enSiteVisitStatus
            None = 0
            Siteappointmentfixed = 1
        End Enum
    End Class
End Namespace
