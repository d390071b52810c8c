Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' One entry of an organisation's list of an enumeration (case types, building types, unit
    ''' types, consultant types...): the member's value with the organisation's description and short
    ''' name. EnumType is the enumeration's name (clsEnums.enCaseType is "enCaseType"). An organisation
    ''' with no rows of its own for an enumeration uses those of the lowest OrgID (the seeded ones).
    ''' </summary>
    Public Class clsOrgEnumConfig

        ''' <summary>Classes passed as the organisation of GetMyDetail: their lists are common (OrgID 1).</summary>
        Public Enum enClasses
            enCaseType = 1
        End Enum

        ''' <summary>Land uses, as the BP_Misc land-use IDs.</summary>
        Public Enum enLandUse
            Residential = 1
            Commercial = 2
            Industrial = 3
            Institutional = 4
        End Enum

        Public Property ID As Integer
        Public Property OrgID As Integer
        Public Property EnumType As String
        Public Property MemberValue As Integer
        Public Property Description As String
        Public Property ShortDesc As String

        ''' <summary>The organisation whose rows of the enumeration are used: its own, else the lowest OrgID having some.</summary>
        Friend Shared Function ListOrg(ByVal sEnumType As String, ByVal oOrgId As Object) As Integer
            Return CInt(Val(If(Db.Scalar("SELECT COALESCE(MAX(CASE WHEN OrgID = @p1 THEN OrgID END), MIN(OrgID)) FROM clsOrgEnumConfig WHERE EnumType = @p0",
                sEnumType, CLng(Val(If(oOrgId, 0)))), 0)))
        End Function

        ''' <summary>
        ''' Loads the organisation's entry of that member of the enumeration. A member with no entry
        ''' keeps its value and takes the member's name as description and short name.
        ''' </summary>
        Public Function GetMyDetail(ByVal oOrgId As Object, ByVal oEnumType As Type, ByVal oValue As Object, Optional ByVal sConnName As String = "TCDataSource") As clsOrgEnumConfig
            Dim iValue As Integer = CInt(Val(If(oValue, 0)))
            If Not BP_Rows.Load(Me, "SELECT * FROM clsOrgEnumConfig WHERE EnumType = @p0 AND OrgID = @p1 AND MemberValue = @p2",
                    oEnumType.Name, ListOrg(oEnumType.Name, oOrgId), iValue) Then
                ID = 0
                OrgID = CInt(Val(If(oOrgId, 0)))
                EnumType = oEnumType.Name
                MemberValue = iValue
                Description = If([Enum].GetName(oEnumType, iValue), "")
                ShortDesc = Description
            End If
            Return Me
        End Function
    End Class
End Namespace
