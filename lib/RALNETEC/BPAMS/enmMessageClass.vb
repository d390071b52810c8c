Namespace RALNETEC.BPAMS
    ''' <summary>Class of a message's source: a person of the Expert table.</summary>
    Public Enum enmMessageClass
        Expert = 1
    End Enum
End Namespace
