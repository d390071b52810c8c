Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The sanction of a proposal: its commencement certificate number and date (a date in 1900 is "none yet").</summary>
    Public Class CALRERASanctionDetails
        Public Property ID As Long
        Public Property ProposalID As Integer
        Public Property CCNO As String = ""
        Public Property CCDate As Date = #1/1/1900#

        ''' <summary>Loads the proposal's sanction into this object; a proposal with none leaves ProposalID 0, CCNO "" and CCDate in 1900.</summary>
        Public Function GetSanctionDetailsRecord(ByVal oProposalID As Object, Optional ByVal lID As Long = -1, Optional ByVal i3 As Integer = -1,
                Optional ByVal s4 As String = "", Optional ByVal i5 As Integer = -1) As CALRERASanctionDetails
            ID = 0 : ProposalID = 0 : CCNO = "" : CCDate = #1/1/1900#
            BP_Rows.Load(Me, "SELECT * FROM CALRERASanctionDetails WHERE ProposalID = @p0 AND (@p1 <= 0 OR ID = @p1) ORDER BY ID DESC LIMIT 1", CLng(Val(oProposalID)), lID)
            Return Me
        End Function

        ''' <summary>Writes CCNO and CCDate into the sanction of ProposalID.</summary>
        Public Sub UpdateSanctionDetails()
            Db.Execute("UPDATE CALRERASanctionDetails SET CCNO = @p1, CCDate = @p2 WHERE ProposalID = @p0", ProposalID, If(CCNO, ""), BP_Rows.DbValue(CCDate))
        End Sub

        Public Sub CreateSanctionDetails()
            ID = 0
            BP_Rows.Insert(Me, "CALRERASanctionDetails", "ID")
        End Sub

        ''' <summary>The sanctions of a proposal (CCNO, CCDate, CC_Pemit_Flag, ...), ordered by CCNO, CCDate or ID.</summary>
        Public Function GetListOfSanctionRecords(ByVal oProposalID As Object, Optional ByVal lID As Long = -1, Optional ByVal bDescending As Boolean = False,
                Optional ByVal s4 As String = "-1", Optional ByVal sOrderBy As String = "ID") As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT * FROM CALRERASanctionDetails WHERE ProposalID = @p0 AND (@p1 <= 0 OR ID = @p1)" &
                BP_Rows.OrderBy(sOrderBy, If(bDescending, 2, 1), "ID", "ID", "CCNO", "CCDate"), CLng(Val(oProposalID)), lID))
        End Function
    End Class
End Namespace
