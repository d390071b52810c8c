Imports RALNETEC.DataAccess

Namespace HRMS
    ''' <summary>One login of a person: when, from where, under which name (Person_LoginDetails table).</summary>
    Public Class Person_LoginDetails
        Public Property OrgID As Integer
        Public Property PersonID As Long
        Public Property LoginName As String
        ''' <summary>The client's address, and its host name after " , " when known.</summary>
        Public Property IPaddress As String
        Public Property LoginDate As DateTime

        Public Sub Add()
            Db.Execute("INSERT INTO Person_LoginDetails (OrgID, PersonID, LoginName, IPaddress, LoginDate) VALUES (@p0, @p1, @p2, @p3, @p4)",
                       OrgID, PersonID, LoginName, IPaddress, SqlDateTime(If(LoginDate = DateTime.MinValue, Now, LoginDate)))
        End Sub
    End Class
End Namespace
