Namespace RALNETEC.BPAMS
    ''' <summary>Which run a backup of the proposal's drawings was taken before (BP_BackupHistory.Status).</summary>
    Public Enum Backup_Status
        PreDcr = 0
        AutoDcr = 1
    End Enum
End Namespace
