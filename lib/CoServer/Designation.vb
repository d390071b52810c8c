Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>A designation (Designation table: DesignationID, DesignationName, ShortName, SysCode, OrgID).</summary>
    Public Class Designation
        Implements IDisposable

        Public Property DesignationID As Integer
        Public Property DesignationName As String
        Public Property ShortName As String

        ''' <summary>Loads the designation of that ID into this object and returns it; Nothing when there is none.</summary>
        Public Function GetDesignationByID(ByVal iDesignationID As Object) As Designation
            Dim dt As DataTable = Db.Table("SELECT * FROM Designation WHERE DesignationID = @p0", Num(iDesignationID))
            If dt.Rows.Count = 0 Then Return Nothing
            Db.Fill(Me, dt.Rows(0))
            Return Me
        End Function

        ''' <summary>
        ''' The designations of an organisation (DesignationID, DesignationName, ShortName, SysCode),
        ''' of that ID when given, sorted by sOrderBy (DesignationID when it names no column). The
        ''' callers' other arguments, the parent p9 among them, select nothing here.
        ''' </summary>
        Public Function GetDesignations(ByVal OrgId As Object, Optional ByVal DesignationID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                        Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                                        Optional ByVal p7 As Object = Nothing, Optional ByVal p8 As Object = Nothing, Optional ByVal p9 As Object = Nothing,
                                        Optional ByVal p10 As Object = Nothing, Optional ByVal sOrderBy As String = "DesignationID", Optional ByVal bAsc As Boolean = True,
                                        Optional ByVal p13 As Object = Nothing) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT DesignationID, DesignationName, ShortName, SysCode, OrgID FROM Designation WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "(OrgID = @v OR OrgID IS NULL)", Num(OrgId))
            If Given(DesignationID) Then AddFilter(sSql, oValues, "DesignationID = @v", Num(DesignationID))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "DesignationID", "DesignationID", "DesignationName", "ShortName"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
