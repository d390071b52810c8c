Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The discipline record of a consultant (ArchitectID, an ExpertID): blocks and warnings, with the
    ''' proposal and file they concern. Status 1 marks a runtime revocation.
    ''' </summary>
    Public Class BP_ArchitectHistory

        Public Enum enHistoryType
            Blocked = 1
        End Enum

        Public Property ID As Long
        Public Property ProposalID As Integer
        Public Property ArchitectID As Integer
        Public Property FromDate As Date = Today
        Public Property FileNo As String = ""
        Public Property Remarks As String = ""
        Public Property Status As Integer
        Public Property HistoryType As Integer

        Public Sub Create()
            BP_Rows.Insert(Me, "BP_ArchitectHistory", "ID")
        End Sub

        ''' <summary>
        ''' The history rows, latest first; of that proposal and that consultant when above 0, of that
        ''' history type when above 0, of that status when oStatus is a number other than "" .
        ''' </summary>
        Public Function GetList(ByVal oProposalID As Object, ByVal oArchitectID As Object, Optional ByVal oHistoryType As Object = Nothing, Optional ByVal oStatus As Object = Nothing) As DataTable
            Dim sStatus As String = Trim(CStr(If(oStatus, "")))
            Return Db.Table("SELECT * FROM BP_ArchitectHistory WHERE (@p0 <= 0 OR ProposalID = @p0) AND (@p1 <= 0 OR ArchitectID = @p1)" &
                " AND (@p2 <= 0 OR HistoryType = @p2) AND (@p3 = '' OR Status = CAST(@p3 AS INTEGER)) ORDER BY ID DESC",
                CLng(Val(oProposalID)), CLng(Val(oArchitectID)), CLng(Val(If(oHistoryType, 0))), If(IsNumeric(sStatus), sStatus, ""))
        End Function

        ''' <summary>
        ''' The blocked consultants (history type iHistoryType, status sStatus when a number), with the
        ''' proposal (ProposalID, CaseType, InwardDate), the consultant's Name and his sub-class (PersonSubClsID, the
        ''' designation); of that proposal and consultant when above 0.
        ''' </summary>
        Public Function GetBlockedArchitectList(ByVal oProposalID As Object, ByVal oArchitectID As Object, ByVal iHistoryType As Integer,
                Optional ByVal i4 As Integer = 0, Optional ByVal sStatus As String = "") As DataTable
            Dim sCase As String = "NULL", sDate As String = "NULL", sName As String = "NULL", sClass As String = "NULL"
            If BP_Rows.HasColumns("B_ProjectDetails", "ProposalId", "CaseType") Then
                sCase = "(SELECT p.CaseType FROM B_ProjectDetails p WHERE p.ProposalId = h.ProposalID)"
                sDate = "(SELECT p.ProposalDate FROM B_ProjectDetails p WHERE p.ProposalId = h.ProposalID)"
            End If
            If BP_Rows.HasColumns("Expert", "ExpertID", "Name", "DesignationID") Then
                sName = "(SELECT e.Name FROM Expert e WHERE e.ExpertID = h.ArchitectID)"
                sClass = "(SELECT e.DesignationID FROM Expert e WHERE e.ExpertID = h.ArchitectID)"
            End If
            sStatus = Trim(If(sStatus, ""))
            Return Db.Table("SELECT h.*, " & sCase & " AS CaseType, " & sDate & " AS InwardDate, " & sName & " AS Name, " & sClass & " AS PersonSubClsID FROM BP_ArchitectHistory h" &
                " WHERE h.HistoryType = @p2 AND (@p0 <= 0 OR h.ProposalID = @p0) AND (@p1 <= 0 OR h.ArchitectID = @p1)" &
                " AND (@p3 = '' OR h.Status = CAST(@p3 AS INTEGER)) ORDER BY h.ID DESC",
                CLng(Val(oProposalID)), CLng(Val(oArchitectID)), iHistoryType, If(IsNumeric(sStatus), sStatus, ""))
        End Function
    End Class
End Namespace
