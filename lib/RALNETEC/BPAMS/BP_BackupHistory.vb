Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A record that the DCR cell ran PreDCR or AutoDCR (and so backed up the drawings) on a proposal.</summary>
    Public Class BP_BackupHistory
        Public Property ID As Long
        Public Property ProposalId As Integer
        ''' <summary>A Backup_Status.</summary>
        Public Property Status As Integer
        Public Property CreatedOn As Date = Now

        Public Sub Add()
            BP_Rows.Insert(Me, "BP_BackupHistory", "ID")
        End Sub
    End Class
End Namespace
