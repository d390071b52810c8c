Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A proposal's answers to the site-visit checklist (one row per question of BP_SiteVisitMaster):
    ''' the value, the remarks and whether the officer verified it.
    ''' </summary>
    Public Class BP_SiteVisitDetails

        ''' <summary>
        ''' The saved answers of a proposal for a checklist, in SortID order (any order column keeps
        ''' it): SiteVisitID, CheckListId, ParentId (the SiteVisitID of the answer to the parent
        ''' question, 0 for a main question), Description, mstDataType, mstOptionValue, Value,
        ''' Checked (the value as a number), Remarks, VerifiedFlag, SortID. iType -1 (or omitted) is
        ''' every checklist of the main type.
        ''' </summary>
        Public Function getSiteVistCheckList(ByVal oProposalID As Object, Optional ByVal iMainType As Integer = 1, Optional ByVal iType As Integer = -1,
                Optional ByVal i4 As Integer = -1, Optional ByVal i5 As Integer = -1, Optional ByVal i6 As Integer = -1,
                Optional ByVal i7 As Integer = 0, Optional ByVal i8 As Integer = 0, Optional ByVal s9 As String = "",
                Optional ByVal sOrderBy As String = "", Optional ByVal bSavedOnly As Boolean = False) As DataTable
            Return Db.Table("SELECT d.SiteVisitID, d.CheckListId," &
                " COALESCE((SELECT p.SiteVisitID FROM BP_SiteVisitDetails p WHERE p.ProposalID = d.ProposalID AND p.CheckListId = m.ParentId AND m.ParentId > 0), 0) AS ParentId," &
                " m.Description, m.mstDataType, m.mstOptionValue, d.Value, CAST(COALESCE(NULLIF(d.Value, ''), '-1') AS INTEGER) AS Checked," &
                " d.Remarks, d.VerifiedFlag, m.SortID FROM BP_SiteVisitDetails d JOIN BP_SiteVisitMaster m ON m.CheckListId = d.CheckListId" &
                " WHERE d.ProposalID = @p0 AND m.MainType = @p1 AND (@p2 = -1 OR m.Type = @p2) ORDER BY m.SortID, m.CheckListId",
                CLng(Val(oProposalID)), iMainType, iType)
        End Function

        ''' <summary>Saves the proposal's answer to a question (lCheckListId of BP_SiteVisitMaster).</summary>
        Public Sub SaveSitevistCheckList(ByVal oProposalID As Object, ByVal oCheckListId As Object, ByVal i3 As Integer, ByVal sRemarks As String,
                ByVal iVerifiedFlag As Integer, ByVal sValue As String, ByVal i7 As Integer, ByVal i8 As Integer)
            Db.Execute("INSERT INTO BP_SiteVisitDetails (ProposalID, CheckListId, Value, Remarks, VerifiedFlag) VALUES (@p0, @p1, @p2, @p3, @p4)",
                CLng(Val(oProposalID)), CLng(Val(oCheckListId)), If(sValue, ""), If(sRemarks, ""), iVerifiedFlag)
        End Sub

        ''' <summary>Changes a saved answer (oSiteVisitID, the SiteVisitID of getSiteVistCheckList) of the proposal.</summary>
        Public Sub updateSiteVisitCheckList(ByVal oProposalID As Object, ByVal oSiteVisitID As Object, ByVal i3 As Integer, ByVal sRemarks As String,
                ByVal iVerifiedFlag As Integer, ByVal sValue As String, ByVal i7 As Integer, ByVal i8 As Integer)
            Db.Execute("UPDATE BP_SiteVisitDetails SET Value = @p2, Remarks = @p3, VerifiedFlag = @p4 WHERE SiteVisitID = @p1 AND ProposalID = @p0",
                CLng(Val(oProposalID)), CLng(Val(oSiteVisitID)), If(sValue, ""), If(sRemarks, ""), iVerifiedFlag)
        End Sub

        ''' <summary>
        ''' The documents the site-visit answers of the proposal make necessary, as a comma list of
        ''' document IDs: those of the questions (mstDocumentID) answered 1.
        ''' </summary>
        Public Function getConditionalDocumentList(ByVal oProposalID As Object, Optional ByVal i2 As Integer = 0, Optional ByVal i3 As Integer = 0, Optional ByVal i4 As Integer = 0) As String
            Dim oIds As New List(Of String)
            For Each dr As DataRow In Db.Table("SELECT DISTINCT m.mstDocumentID FROM BP_SiteVisitDetails d JOIN BP_SiteVisitMaster m ON m.CheckListId = d.CheckListId" &
                    " WHERE d.ProposalID = @p0 AND d.Value = '1' AND m.mstDocumentID > 0 ORDER BY m.mstDocumentID", CLng(Val(oProposalID))).Rows
                oIds.Add(CStr(dr(0)))
            Next
            Return String.Join(",", oIds)
        End Function
    End Class
End Namespace
