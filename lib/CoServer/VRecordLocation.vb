Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>An office, zone or area (location) of the organisation.</summary>
    Public Class VRecordLocation
        Implements IDisposable

        ''' <summary>The group a location belongs to (column GroupType); None in GetLocations means any group.</summary>
        Public Enum GROUP_TYPE
            None = 0
            AREA = 2
            E = 3
        End Enum

        ''' <summary>Which relatives of a location GetRelative lists.</summary>
        Public Enum CATEGORY_LEVEL
            Parent = 1
            Child = 2
        End Enum

        Public Property ID As Integer
        Public Property LocationName As String
        Public Property LocationShortName As String
        Public Property OfficeCode As String
        Public Property ParentID As Integer
        Public Property ParentLocationID As Integer

        ''' <summary>Loads the office of that ID into this object.</summary>
        Public Sub GetLocationById(ByVal iID As Integer, Optional ByVal sConnName As String = "DataSource")
            Dim dt As DataTable = Db.Table("SELECT * FROM Location WHERE ID = @p0", iID)
            If dt.Rows.Count > 0 Then Db.Fill(Me, dt.Rows(0))
        End Sub

        Private Const sColumns As String = "SELECT ID AS LocationID, ID, LocationName, LocationShortName, OfficeCode, ParentID, ParentLocationID, LocationType, GroupType, OrgID FROM Location"

        ''' <summary>
        ''' The locations of an organisation (columns LocationID, LocationName, LocationShortName,
        ''' OfficeCode, ...): of that ID, location type, group (None: any) and parent when given,
        ''' sorted by the caller's sort text (LocationName when it names no column). The callers'
        ''' arguments p6 to p9 and p12 to p14 select nothing here.
        ''' </summary>
        Public Function GetLocations(ByVal OrgId As Object, Optional ByVal LocationId As Object = Nothing, Optional ByVal LocationType As Object = Nothing,
                                     Optional ByVal GroupType As Object = Nothing, Optional ByVal ParentId As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                                     Optional ByVal p7 As Object = False, Optional ByVal p8 As Object = Nothing, Optional ByVal p9 As Object = Nothing,
                                     Optional ByVal sOrderBy As String = "LocationName", Optional ByVal bAsc As Boolean = True, Optional ByVal p12 As Object = Nothing,
                                     Optional ByVal p13 As Object = False, Optional ByVal p14 As Object = Nothing) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = sColumns & " WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(LocationId) Then AddFilter(sSql, oValues, "ID = @v", Num(LocationId))
            If Given(LocationType) AndAlso Num(LocationType) > 0 Then AddFilter(sSql, oValues, "LocationType = @v", Num(LocationType))
            If Given(GroupType) AndAlso Num(GroupType) > 0 Then AddFilter(sSql, oValues, "GroupType = @v", Num(GroupType))
            If Given(ParentId) AndAlso Num(ParentId) > 0 Then AddFilter(sSql, oValues, "ParentID = @v", Num(ParentId))
            sSql &= OrderBy(sOrderBy, bAsc, "LocationName", "LocationName", "LocationShortName", "OfficeCode", "LocationID", "ID", "ParentID")
            Return Db.Table(sSql, oValues.ToArray())
        End Function

        ''' <summary>The parent (Parent) or the child locations (Child) of a location, with LocationID and LocationName; piLevel selects nothing here.</summary>
        Public Function GetRelative(ByVal piId As Integer, ByVal penCategoryLevel As CATEGORY_LEVEL, Optional ByVal piLevel As Integer = 0) As DataTable
            If penCategoryLevel = CATEGORY_LEVEL.Parent Then
                Return Db.Table(sColumns & " WHERE ID = (SELECT ParentID FROM Location WHERE ID = @p0) ORDER BY LocationName", piId)
            End If
            Return Db.Table(sColumns & " WHERE ParentID = @p0 ORDER BY LocationName", piId)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
