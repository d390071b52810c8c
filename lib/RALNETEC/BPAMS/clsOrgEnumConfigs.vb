Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>An organisation's list of an enumeration (clsOrgEnumConfig rows), in SortID order.</summary>
    Public Class clsOrgEnumConfigs
        Inherits List(Of clsOrgEnumConfig)

        ''' <summary>
        ''' Fills the list with the organisation's entries of the enumeration (an organisation without
        ''' its own list gets the seeded one); sMemberValues, a comma list, keeps only those members.
        ''' </summary>
        Public Sub GetOrgEnums(Optional ByVal oOrgId As Object = Nothing, Optional ByVal oEnumType As Type = Nothing, Optional ByVal sMemberValues As String = "")
            Clear()
            If oEnumType Is Nothing Then Exit Sub
            Dim sList As String = BP_Rows.NumberList(sMemberValues)
            Dim dt As DataTable = Db.Table("SELECT * FROM clsOrgEnumConfig WHERE EnumType = @p0 AND OrgID = @p1" &
                If(sList Is Nothing, "", " AND MemberValue IN (" & sList & ")") & " ORDER BY SortID, MemberValue",
                oEnumType.Name, clsOrgEnumConfig.ListOrg(oEnumType.Name, oOrgId))
            For Each dr As DataRow In dt.Rows
                Dim oEntry As New clsOrgEnumConfig
                Db.Fill(oEntry, dr)
                Add(oEntry)
            Next
        End Sub

        ''' <summary>Fills the list with the organisation's entries of one of the enumerations of clsEnums.enOrgEnumConfig.</summary>
        Public Sub GetEnums(ByVal iOrgId As Integer, ByVal eList As clsEnums.enOrgEnumConfig)
            Select Case eList
                Case clsEnums.enOrgEnumConfig.BuildingType
                    GetOrgEnums(iOrgId, GetType(clsEnums.enBuildingType))
            End Select
        End Sub
    End Class
End Namespace
