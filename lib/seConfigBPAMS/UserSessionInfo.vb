Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>The record of a user's session, written at login.</summary>
    Public Class UserSessionInfo
        ''' <summary>
        ''' SaveData acts only on SessionAdd; any other value makes it write nothing.
        ''' </summary>
        Public Enum MODE
            SessionAdd = 1
        End Enum

        Public Property SessionId As String
        Public Property UserId As Object
        Public Property UserClassId As Object
        Public Property DesignationId As Object
        Public Property OfficeId As Object
        Public Property OrgId As Object
        Public Property OrgShortName As Object
        Public Property LoginTime As DateTime

        ''' <summary>
        ''' Inserts one row built from the current property values, so set every property before
        ''' calling.
        ''' </summary>
        Public Sub SaveData(ByVal eMode As MODE)
            If eMode = MODE.SessionAdd Then
                ' @p0 to @p7 bind by position to the arguments that follow, so a change to the
                ' column order needs the same change to the argument order.
                Db.Execute("INSERT INTO UserSessionInfo (SessionId, UserId, UserClassId, DesignationId, OfficeId, OrgId, OrgShortName, LoginTime) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                           SessionId, UserId, UserClassId, DesignationId, OfficeId, OrgId, OrgShortName, LoginTime)
            End If
        End Sub
    End Class
End Namespace
