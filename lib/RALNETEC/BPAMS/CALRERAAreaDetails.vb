Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The land area a proposal claims in each of its documents (7/12 extract, B form, sale agreement, sketches...).</summary>
    Public Class CALRERAAreaDetails

        ''' <summary>The proposal's area rows.</summary>
        Public Function GetCALRERAAreaDetails(ByVal oProposalID As Object) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT * FROM CALRERAAreaDetails WHERE ProposalID = @p0 ORDER BY ID", CLng(Val(oProposalID))))
        End Function
    End Class
End Namespace
