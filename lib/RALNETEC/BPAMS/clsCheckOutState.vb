Namespace RALNETEC.BPAMS
    ''' <summary>Whether a message (docket) is checked out for editing (CSMsgFLow VMsgDocument.IsCheckedOut).</summary>
    Public Enum clsCheckOutState
        CheckedOut = 1
    End Enum
End Namespace
