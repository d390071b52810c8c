Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The TDR (transferable development rights) a proposal uses: area, DRC number and type, zone (a location ID) and owners.</summary>
    Public Class BP_TDROwnerDetails

        ''' <summary>The proposal's TDR entries (TotalArea, DCRNo, DRCType, DRCZone, OwnerNames).</summary>
        Public Function GetTDRDetailByProposalId(ByVal oProposalID As Object) As DataTable
            Return Db.Table("SELECT * FROM BP_TDROwnerDetails WHERE ProposalID = @p0 ORDER BY ID", CLng(Val(oProposalID)))
        End Function
    End Class
End Namespace
