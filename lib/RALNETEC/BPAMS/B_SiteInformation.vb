Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The site address fields of a proposal (Field1 sector, Field2 colony number, Field3 survey number, as the client's address layout names them).</summary>
    Public Class B_SiteInformation
        Public Property ProposalId As Integer
        Public Property Field1 As String = ""
        Public Property Field2 As String = ""
        Public Property Field3 As String = ""

        ''' <summary>Loads the proposal's site information into this object.</summary>
        Public Sub GetSiteInformationById(ByVal oProposalId As Object, Optional ByVal s2 As String = "", Optional ByVal sConnName As String = "DataSource")
            BP_Rows.Load(Me, "SELECT * FROM B_SiteInformation WHERE ProposalId = @p0", CLng(Val(If(oProposalId, 0))))
        End Sub
    End Class
End Namespace
