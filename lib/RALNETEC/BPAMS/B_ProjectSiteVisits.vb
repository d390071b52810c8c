Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A site visit of a proposal: its action item (CSMsgFLow), due and visit dates, who visited, remarks and status.</summary>
    Public Class B_ProjectSiteVisits

        ''' <summary>Status of a visit; NA lists visits of every status.</summary>
        Public Enum enStatus
            NA = 0
            Pending = 1
            Scheduled = 2
            Approved = 3
        End Enum

        Public Property ID As Integer
        Public Property ProposalID As Integer
        Public Property ActionId As Integer
        Public Property DueDate As Date = #1/1/1900#
        Public Property VisitedOn As Date = #1/1/1900#
        Public Property VisitedBy As Integer
        Public Property Remarks As String = ""
        ''' <summary>An enStatus value.</summary>
        Public Property Status As Integer

        ''' <summary>
        ''' The visits of a proposal (eStatus NA: of every status; iActionId above 0: of that action
        ''' item), ordered by the column sOrderBy (the newest visit first when none is given).
        ''' </summary>
        Public Shared Function GetDetailsByProposalId(ByVal oProposalId As Object, Optional ByVal eStatus As enStatus = enStatus.NA,
                Optional ByVal iActionId As Integer = -1, Optional ByVal sOfficeId As String = "", Optional ByVal sOrderBy As String = "",
                Optional ByVal bDescending As Boolean = False) As DataSet
            Dim sSql As String = "SELECT * FROM B_ProjectSiteVisits WHERE ProposalID = @p0"
            If eStatus <> enStatus.NA Then sSql &= " AND Status = @p1"
            If iActionId > 0 Then sSql &= " AND ActionId = @p2"
            If Trim(If(sOrderBy, "")) = "" Then
                sSql &= " ORDER BY ID DESC"
            Else
                sSql &= BP_Rows.TableOrderBy(sOrderBy, bDescending, "ID", "B_ProjectSiteVisits") & ", ID DESC"
            End If
            Return BP_Rows.AsDataSet(Db.Table(sSql, CLng(Val(If(oProposalId, 0))), CInt(eStatus), iActionId))
        End Function

        ''' <summary>Loads the visit of that proposal and action item.</summary>
        Public Sub GetDetailsById(ByVal oProposalId As Object, ByVal oActionId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_ProjectSiteVisits WHERE ProposalID = @p0 AND ActionId = @p1 ORDER BY ID DESC LIMIT 1",
                CLng(Val(If(oProposalId, 0))), CLng(Val(If(oActionId, 0))))
        End Sub

        ''' <summary>The latest visit of the proposal (its ID), 0 when there is none.</summary>
        Public Function GetMaxSiteVisitId(ByVal oProposalId As Object) As Integer
            Dim oMax As Object = Db.Scalar("SELECT MAX(ID) FROM B_ProjectSiteVisits WHERE ProposalID = @p0", CLng(Val(If(oProposalId, 0))))
            If oMax Is Nothing OrElse IsDBNull(oMax) Then Return 0
            Return CInt(oMax)
        End Function

        ''' <summary>Adds the visit; returns its ID.</summary>
        Public Function Save() As Integer
            ID = 0
            Return CInt(BP_Rows.Insert(Me, "B_ProjectSiteVisits", "ID"))
        End Function

        Public Sub Update()
            BP_Rows.Update(Me, "B_ProjectSiteVisits", "ID")
        End Sub
    End Class
End Namespace
