Namespace CSMsgFLow
    ''' <summary>
    ''' Which site-visit action items VMsgActionItem.B_GetMessageActionItem lists: 0 deferred
    ''' (postponed), 1 due and not yet late, 2 overdue.
    ''' </summary>
    Public Enum enmSpanActionItemType
        Span_Site_Visit_Deferred = 0
        Span_Site_Visit_Within_Due = 1
        Span_Site_Visit_Overdue = 2
    End Enum
End Namespace
