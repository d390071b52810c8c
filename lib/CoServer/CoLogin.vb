Imports System.Security.Cryptography
Imports System.Text
Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>Checks a login name and password against the Logins table.</summary>
    Public Class CoLogin
        Implements IDisposable

        Public Property LoginName As String
        Public Property Password As String
        ''' <summary>Set when the last Login failed.</summary>
        Public Property VErr As ErrorInfo

        ''' <summary>
        ''' The login's row: module (clsEnums.enModule), person ID, person type (Role.Contractor for a
        ''' contractor, else an expert; null for no person) and the organisation as "id". An unknown
        ''' name or a wrong password sets VErr and returns no row.
        ''' </summary>
        Public Function Login() As DataTable
            VErr = Nothing
            Dim dt As DataTable = Db.Table("SELECT ModuleID, PersonID, PersonType, OrgID AS id FROM Logins WHERE LoginName = @p0 AND Password = @p1 AND IsActive = 1", LoginName, Hash(Password))
            If dt.Rows.Count = 0 Then VErr = New ErrorInfo("Invalid Login Name or Password.")
            Return dt
        End Function

        ''' <summary>The stored form of a password: its SHA-256 digest in hex.</summary>
        Friend Shared Function Hash(ByVal sPassword As String) As String
            Using oSha = SHA256.Create()
                Return BitConverter.ToString(oSha.ComputeHash(Encoding.UTF8.GetBytes(If(sPassword, "")))).Replace("-", "").ToLowerInvariant()
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
