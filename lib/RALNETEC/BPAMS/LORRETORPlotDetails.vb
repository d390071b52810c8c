Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>Plot data of a proposal used for the sanction fees: ready-reckoner rate and footing sizes.</summary>
    Public Class LORRETORPlotDetails
        Public Property ReadyRecValue As Double
        Public Property SizeofFootingforBasement As Double
        Public Property SizeofFootingforColumn As Double

        ''' <summary>Loads the proposal's row (iGetBy 1: by ProposalID); values stay 0 when there is none.</summary>
        Public Sub GetPlotDetailsRecord(ByVal iGetBy As Integer, ByVal lProposalID As Long)
            Dim dt As DataTable = Db.Table("SELECT ReadyRecValue, SizeofFootingforBasement, SizeofFootingforColumn FROM LORRETORPlotDetails WHERE ProposalID = @p0", lProposalID)
            If dt.Rows.Count > 0 Then clsDataAccessFunctions.FillAnyCase(Me, dt.Rows(0))
        End Sub
    End Class
End Namespace
