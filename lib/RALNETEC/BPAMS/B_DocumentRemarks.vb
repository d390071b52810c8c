Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>An officer's remark on one document of a proposal's document checklist.</summary>
    Public Class B_DocumentRemarks
        Public Property ID As Integer
        Public Property ProposalID As Integer
        Public Property DocumentID As Integer
        Public Property RemarkBy As Integer
        Public Property RemarkDate As Date = #1/1/1900#
        Public Property Remarks As String = ""

        ''' <summary>The remarks on a document of a proposal (by one person when iRemarkBy is above 0), oldest first.</summary>
        Public Function GetDocumentRemarks(ByVal oProposalId As Object, ByVal oDocumentId As Object, Optional ByVal iRemarkBy As Integer = -1) As DataSet
            Dim sSql As String = "SELECT * FROM B_DocumentRemarks WHERE ProposalID = @p0 AND DocumentID = @p1"
            If iRemarkBy > 0 Then sSql &= " AND RemarkBy = @p2"
            Return BP_Rows.AsDataSet(Db.Table(sSql & " ORDER BY ID", CLng(Val(If(oProposalId, 0))), CLng(Val(If(oDocumentId, 0))), iRemarkBy))
        End Function

        ''' <summary>Adds this remark.</summary>
        Public Sub Save()
            ID = 0
            BP_Rows.Insert(Me, "B_DocumentRemarks", "ID")
        End Sub

        ''' <summary>Replaces the remark this person made on this document of the proposal.</summary>
        Public Sub Update()
            Db.Execute("UPDATE B_DocumentRemarks SET RemarkDate = @p0, Remarks = @p1 WHERE ProposalID = @p2 AND DocumentID = @p3 AND RemarkBy = @p4",
                BP_Rows.DbValue(RemarkDate), If(Remarks, ""), ProposalID, DocumentID, RemarkBy)
        End Sub
    End Class
End Namespace
