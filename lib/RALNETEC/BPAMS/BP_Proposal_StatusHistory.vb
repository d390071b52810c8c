Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The history of a proposal's status changes: each rejection, resubmission or acceptance with
    ''' the sub-states and remarks of that moment and who did it (RejectedBy, a person's ID).
    ''' </summary>
    Public Class BP_Proposal_StatusHistory

        ''' <summary>What happened (RejectionRemark shows 1 rejected, 2 resubmitted, 3 accepted); ALL is -1.</summary>
        Public Enum enEventType
            ALL = -1
            Rejection = 1
            Resubmission = 2
            Accepted = 3
            DraftsmanInfo = 4
        End Enum

        ''' <summary>Which step of the process; ALL is -1.</summary>
        Public Enum enProcessType
            ALL = -1
            DraftsmanEngineer = 1
        End Enum

        Public Property ID As Long
        Public Property ProposalID As Integer
        Public Property OtherRemarks As String = ""
        Public Property RejectedBy As Integer
        Public Property RejectionDate As Date = Now
        Public Property DwgSubStatus As Integer
        Public Property DwgVerifyState As Integer
        Public Property DwgRemarks As String = ""
        Public Property GroupId As Integer
        Public Property EventType As enEventType
        Public Property ProcessType As enProcessType

        ''' <summary>Adds this row to the proposal's history.</summary>
        Public Sub Add()
            BP_Rows.Insert(Me, "BP_Proposal_StatusHistory", "ID")
        End Sub

        ''' <summary>
        ''' The history of a proposal, oldest first (any order column keeps that order): the row's
        ''' columns with DocSubStatus, SiteSubStatus, DocRemarks and SiteVisitRemarks (empty when the
        ''' row has none) and Name, the person who did it. iEventType and iProcessType filter when not -1.
        ''' </summary>
        Public Function GetProposalStatusHistory(ByVal oProposalID As Object, Optional ByVal iGroupId As Integer = 0, Optional ByVal s3 As String = "",
                Optional ByVal s4 As String = "", Optional ByVal s5 As String = "", Optional ByVal iEventType As Integer = -1,
                Optional ByVal iProcessType As Integer = -1, Optional ByVal sOrderBy As String = "", Optional ByVal bDescending As Boolean = False) As DataSet
            Dim sName As String = "''"
            If BP_Rows.HasColumns("Expert", "ExpertID", "Name") Then sName = "COALESCE((SELECT e.Name FROM Expert e WHERE e.ExpertID = h.RejectedBy), '')"
            Dim dt As DataTable = Db.Table("SELECT h.*, " & sName & " AS Name FROM BP_Proposal_StatusHistory h WHERE h.ProposalID = @p0" &
                " AND (@p1 = -1 OR h.EventType = @p1) AND (@p2 = -1 OR h.ProcessType = @p2) ORDER BY h.ID" & If(bDescending, " DESC", ""),
                CLng(Val(oProposalID)), iEventType, iProcessType)
            Return BP_Rows.AsDataSet(dt)
        End Function
    End Class
End Namespace
