Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>The locations (areas, zones) assigned to a post (MstPostArea table: PostID, LocationID).</summary>
    Public Class MstPostArea

        ''' <summary>The locations assigned to a post (LocationID, LocationName, OfficeCode).</summary>
        Public Function getListOfAssignArea(ByVal iPostId As Object) As DataSet
            Return AsDataSet(Db.Table("SELECT L.ID AS LocationID, L.LocationName, L.OfficeCode FROM MstPostArea A JOIN Location L ON L.ID = A.LocationID " &
                                      "WHERE A.PostID = @p0 ORDER BY L.LocationName", Num(iPostId)))
        End Function

        ''' <summary>
        ''' The posts of a designation that serve an office or area (the post's own office, or a
        ''' location assigned to it), with PostID and PersonID (the holder; posts with a holder
        ''' first); any office when iOfficeId is 0 or negative. iAreaId and iWardId, when given
        ''' (not -1), must be assigned to the post too.
        ''' </summary>
        Public Function getListOfEmp(ByVal iOfficeId As Object, ByVal iDesignationId As Object, Optional ByVal iAreaId As Object = -1,
                                     Optional ByVal iWardId As Object = -1) As DataSet
            Dim oValues As New List(Of Object) From {Num(iDesignationId)}
            Dim sSql As String = MstPost.sSelect & " WHERE P.DesignationID = @p0"
            If Num(iOfficeId) > 0 Then
                AddFilter(sSql, oValues, "(P.OfficeID = @v OR P.ID IN (SELECT PostID FROM MstPostArea WHERE LocationID = @v))", Num(iOfficeId))
            End If
            If Given(iAreaId) AndAlso Num(iAreaId) > 0 Then AddFilter(sSql, oValues, "P.ID IN (SELECT PostID FROM MstPostArea WHERE LocationID = @v)", Num(iAreaId))
            If Given(iWardId) AndAlso Num(iWardId) > 0 Then AddFilter(sSql, oValues, "P.ID IN (SELECT PostID FROM MstPostArea WHERE LocationID = @v)", Num(iWardId))
            Return AsDataSet(Db.Table(sSql & " ORDER BY (E.ExpertID IS NULL), P.ID", oValues.ToArray()))
        End Function
    End Class
End Namespace
