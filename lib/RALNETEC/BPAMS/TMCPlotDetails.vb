Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>Plot data of a proposal: the receiving TDR zone text ("%%"-separated entries).</summary>
    Public Class TMCPlotDetails
        Public Property Receiving_TDR_Zone As String = ""

        ''' <summary>Loads the proposal's row; the text stays "" when there is none.</summary>
        Public Sub GetPlotDetailsRecord(ByVal lProposalID As Long, Optional ByVal i2 As Integer = 0, Optional ByVal i3 As Integer = 0,
                                        Optional ByVal sConnName As String = "DataSource")
            Dim dt As DataTable = Db.Table("SELECT Receiving_TDR_Zone FROM TMCPlotDetails WHERE ProposalID = @p0", lProposalID)
            If dt.Rows.Count > 0 Then clsDataAccessFunctions.FillAnyCase(Me, dt.Rows(0))
        End Sub
    End Class
End Namespace
