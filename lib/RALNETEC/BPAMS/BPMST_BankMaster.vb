Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The banks a challan can be paid in.</summary>
    Public Class BPMST_BankMaster

        ''' <summary>The active banks (Bank_Id, Bank_Name) by name; that bank only when iBankId is above 0, names containing sName when given.</summary>
        Public Function GetListOfBank(Optional ByVal iBankId As Integer = 0, Optional ByVal sName As String = "") As DataTable
            Return Db.Table("SELECT Bank_Id, Bank_Name FROM BPMST_BankMaster WHERE IsActive = 1 AND (@p0 <= 0 OR Bank_Id = @p0)" &
                " AND (@p1 = '' OR Bank_Name LIKE '%' || @p1 || '%') ORDER BY Bank_Name", iBankId, If(sName, ""))
        End Function
    End Class
End Namespace
