Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' Case types the status pages test: NameChange is compared with the proposal's case type number,
    ''' Site_Visit_Only with the case type's description (clsOrgEnumConfig of clsEnums.enCaseType).
    ''' </summary>
    Public Class CaseType
        Public Const NameChange As Integer = 11
        Public Const Site_Visit_Only As String = "Site Visit Only"
    End Class
End Namespace
