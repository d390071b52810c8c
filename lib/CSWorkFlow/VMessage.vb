Namespace CSWorkFlow
    ''' <summary>Codes of a message's source.</summary>
    Public Class VMessage
        ''' <summary>Class of a message's source (Message.MsgSrcClsId): 4, a role of the organisation.</summary>
        Public Enum MsgSrcCls
            Role = 4
        End Enum
    End Class
End Namespace
