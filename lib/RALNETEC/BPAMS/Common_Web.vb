Namespace RALNETEC.BPAMS
    ''' <summary>Keys of the client pages of the web (BPAMSCommon.getClientPath).</summary>
    Public Class Common_Web

        ''' <summary>The page ids of the authorities' pages: Processing is the note sheet entry (30, an id no other look-up uses).</summary>
        Public Enum enAuthorites
            Processing = 30
        End Enum
    End Class
End Namespace
