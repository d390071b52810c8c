Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A discretion of a proposal: a rule the AutoDCR scrutiny found relaxed (name, description,
    ''' required and proposed values), imported from Data.xml, with the authority's handling
    ''' (Status 0 pending, Remarks, ...).
    ''' </summary>
    Public Class LORRETORDiscretion
        Public Property ProposalID As Long
        Public Property DiscretionName As String = ""
        Public Property Description As String = ""
        Public Property Required As String = ""
        Public Property Proposed As String = ""
        Public Property Flag As Integer

        ''' <summary>
        ''' The discretions of a proposal (lDiscretionID &lt; 0: all; iDeleteStatus &gt;= 0: of that
        ''' DeleteStatus): DiscretionID, ProposalID, DiscretionName, Description, Required, Proposed,
        ''' Flag, Status, Remarks, RemarkName, AUTODCRID, VERSION, ParentId, DeleteStatus,
        ''' OtherStatus, Concessionby.
        ''' </summary>
        Public Function getDiscretionAll(ByVal lProposalID As Long, Optional ByVal lDiscretionID As Long = -1, Optional ByVal iDeleteStatus As Integer = 0,
                                         Optional ByVal lParentID As Long = -1, Optional ByVal iVersion As Integer = -1) As DataSet
            Dim dt As DataTable = Db.Table("SELECT DiscretionID, ProposalID, DiscretionName, Description, Required, Proposed, Flag, Status, Remarks, RemarkName, " &
                                           "AUTODCRID, VERSION, ParentId, DeleteStatus, OtherStatus, Concessionby, ApprovedBy FROM LORRETORDiscretion WHERE ProposalID = @p0" &
                                           If(lDiscretionID >= 0, " AND DiscretionID = @p1", "") & If(iDeleteStatus >= 0, " AND DeleteStatus = @p2", "") &
                                           If(lParentID >= 0, " AND ParentId = @p3", "") & If(iVersion >= 0, " AND VERSION = @p4", "") & " ORDER BY DiscretionID",
                                           lProposalID, lDiscretionID, iDeleteStatus, lParentID, iVersion)
            dt.TableName = "LORRETORDiscretion"
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function

        ''' <summary>Removes the discretions of a proposal (lDiscretionID &lt; 0: all of them).</summary>
        Public Sub DeleteDiscretion(ByVal lProposalID As Long, Optional ByVal lDiscretionID As Long = -1)
            Db.Execute("DELETE FROM LORRETORDiscretion WHERE ProposalID = @p0" & If(lDiscretionID >= 0, " AND DiscretionID = @p1", ""), lProposalID, lDiscretionID)
        End Sub

        ''' <summary>Adds this discretion (Status 0, pending).</summary>
        Public Sub CreateDiscretion()
            Db.Execute("INSERT INTO LORRETORDiscretion (ProposalID, DiscretionName, Description, Required, Proposed, Flag) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                       ProposalID, DiscretionName, Description, Required, Proposed, Flag)
        End Sub
    End Class
End Namespace
