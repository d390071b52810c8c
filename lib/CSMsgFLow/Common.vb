Namespace CSMsgFLow
    ''' <summary>Codes of the message classes.</summary>
    Public Class Common
        ''' <summary>Class of a message's source (Message.MsgSrcClsId); 5: a person of the Expert table, as the pages store it.</summary>
        Public Enum enumMsgSourceClass
            Expert = 5
        End Enum
    End Class
End Namespace
