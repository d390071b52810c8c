Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>Floor-wise FSI and built-up area of a proposal's buildings, as read back from the AutoDCR output.</summary>
    Public Class B_FloorWiseBuildDetails
        Public Property ID As Integer
        Public Property ProposalId As Integer
        Public Property BuildingName As String = ""
        Public Property FloorName As String = ""
        Public Property FloorFSI As Double
        Public Property FloorBUArea As Double

        ''' <summary>Removes every row of the proposal.</summary>
        Public Sub Delete(ByVal oProposalId As Object)
            Db.Execute("DELETE FROM B_FloorWiseBuildDetails WHERE ProposalId = @p0", CLng(Val(If(oProposalId, 0))))
        End Sub

        ''' <summary>Adds this row (a new one each time).</summary>
        Public Function Save() As Integer
            ID = 0
            Return CInt(BP_Rows.Insert(Me, "B_FloorWiseBuildDetails", "ID"))
        End Function
    End Class
End Namespace
