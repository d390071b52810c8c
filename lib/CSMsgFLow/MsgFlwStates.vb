Namespace CSMsgFLow
    ''' <summary>Message states of the flow (Message.State) that the pages test by name.</summary>
    Public Enum MsgFlwStates
        ''' <summary>Submitted and waiting for the DCR cell's scrutiny.</summary>
        PendingWithScrutiny = 50
    End Enum
End Namespace
