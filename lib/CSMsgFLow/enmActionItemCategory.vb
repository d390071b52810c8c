Namespace CSMsgFLow
    ''' <summary>Category of an action item (VMsgActionItem.ActionType): 6 the site-visit schedule.</summary>
    Public Enum enmActionItemCategory
        Span = 6
    End Enum
End Namespace
