Namespace CSWorkFlow
    ''' <summary>
    ''' Codes shared by the flows of messages (VMsgFlow) and of records (VRecordFlow). A flow is one
    ''' step of a file: from its sender (MsgFlowSrcClsId, MsgFlowSrcId, MsgFlowSrcPostId) to its
    ''' targets, received on InwardDate and sent on on OutwardDate, with a status and remarks.
    ''' </summary>
    Public Class VFlow

        ''' <summary>
        ''' Status of a flow (FlowStatus). 0 to 4 are the ones the approval-flow control names:
        ''' 0 new, 1 under review, 2 on hold, 3 approved, 4 rejected. Return, Returned and ReturnBack
        ''' are one status (the file went back), read by different pages.
        ''' </summary>
        Public Enum Flow_Status
            Open = 0
            BeingProcessed = 1
            InComplete = 2
            Completed = 3
            Rejected = 4
            Pending = 5
            Read = 6
            Blocked = 7
            MessageActive = 8
            MessageClosed = 9
            AwaitingEndorsement = 10
            [Return] = 11
            Returned = 11
            ReturnBack = 11
            RejoinderSent = 12
            [Stop] = 13
        End Enum

        ''' <summary>Class of a flow's sender (MsgFlowSrcClsId): 5, an officer of the Expert table.</summary>
        Public Enum enFlowByClass
            Euthority = 5
        End Enum

        ''' <summary>Type of a flow (FlowType): 0 the normal approval flow, 1 the DCR cell's flow.</summary>
        Public Enum enFlowType
            Normal = 0
            DCRCellFlow = 1
        End Enum

        ''' <summary>Language of a flow's remarks (LanguageType).</summary>
        Public Enum enLanguageType
            English = 1
            Hindi = 2
            Bilingual = 3
        End Enum

        ''' <summary>Codes of the workflow classes, as a message's source class (Message.MsgSrcClsId).</summary>
        Public Enum ClassCodes
            MsgDocument = 3
        End Enum
    End Class
End Namespace
