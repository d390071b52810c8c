Namespace RALNETEC.BPAMS
    ''' <summary>The objections raised against a proposal's checklist documents.</summary>
    Public Class NT_Objections

        ''' <summary>
        ''' Checks document lDocID of the proposal against the objection rules of its case type and
        ''' records the objections found; True when there are any.
        ''' </summary>
        Public Function GenerateObjections(ByVal lProposalID As Long, ByVal lArchitectID As Long, ByVal sCaseType As String,
                                           ByVal dtFrom As Date, ByVal bAll As Boolean, ByVal lDocID As Long) As Boolean
            Throw New NotImplementedException("Objections are generated from the verified documents, which no page of this site asks for")
        End Function
    End Class
End Namespace
