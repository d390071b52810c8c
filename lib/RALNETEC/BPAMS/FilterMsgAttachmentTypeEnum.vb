Namespace RALNETEC.BPAMS
    ''' <summary>Attachment filter of CSMsgFLow.VMsgDocument.GetApprovedDrawing (0: all attachments).</summary>
    Public Enum FilterMsgAttachmentTypeEnum
        All = 0
    End Enum
End Namespace
