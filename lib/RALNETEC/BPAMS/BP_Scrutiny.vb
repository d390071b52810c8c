Namespace RALNETEC.BPAMS
    ''' <summary>The states of a proposal's scrutiny, in the numbering of BP_Proposal_Status.</summary>
    Public Class BP_Scrutiny

        ''' <summary>Document state (DocSubStatus).</summary>
        Public Enum enDocumentStatus
            DocumentNotReceive = 0
            DocumentReceived = 1
            DocumentNotValid = 2
            DocumentAccepted = 3
        End Enum

        ''' <summary>Drawing state (DwgSubStatus), in the numbering of clsEnums.enDrawingState.</summary>
        Public Enum enDrawingStatus
            NotAttached = 0
            ConversionCompleted = 1
            Accepted = 2
            ScrutinyCannotDone = 3
            Scrutinized = 4
            PassedInRules = 5
            NotInFormat = 6
            Completed = 7
            CutSigned = 8
            FailedInRules = 9
            Rejected = 10
            Resubmited = 11
            ConvertedToPDF = 12
            PassedInDrawingFormat = 13
        End Enum
    End Class
End Namespace
