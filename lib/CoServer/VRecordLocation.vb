Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>An office (location) of the organisation.</summary>
    Public Class VRecordLocation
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
    End Class
End Namespace
