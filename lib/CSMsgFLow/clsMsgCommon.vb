Namespace CSMsgFLow
    ''' <summary>Values shared by the message (docket) classes.</summary>
    Public Class clsMsgCommon
        ''' <summary>
        ''' State of a message (Message.State). The pages read the same numbers: 0 ready to submit,
        ''' 1 (and 255) in process, 2 rejected, 3 approved / closed, 50 pending with the DCR cell
        ''' (MsgFlwStates.PendingWithScrutiny).
        ''' </summary>
        Public Enum MsgState
            Created = 0
            Submitted = 1
            ''' <summary>Sent on to the organisation after the DCR scrutiny passed: in process.</summary>
            TPstName = 1
            OnHold = 2
            ''' <summary>Shown in the rejected list after a DCR rejection.</summary>
            Psstarch = 2
            Closed = 3
            [ReadOnly] = 3
            Revised = 255
        End Enum
    End Class
End Namespace
