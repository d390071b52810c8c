Imports RALNETEC.DataAccess

Namespace CoServer
    Public Class Organisation
        Public Property OrgID As Integer
        Public Property OrgNm As String
        Public Property OrgShortNm As String
        ''' <summary>Address lines joined by "$".</summary>
        Public Property Address As String
        Public Property City As String
        Public Property Zip As String
        Public Property Mobile As String
        Public Property Fax As String
        ''' <summary>A new password for the organisation's own login (the login row with no person); saved by UpdateOrganisation when set.</summary>
        Public Property Password As String
        ''' <summary>Set when the last UpdateOrganisation failed.</summary>
        Public Property VErr As ErrorInfo

        ''' <summary>Loads the organisation of that ID into this object and returns it; Nothing when there is none.</summary>
        Public Function GetOrganisationByID(ByVal iOrgID As Integer) As Organisation
            Dim dt As DataTable = Db.Table("SELECT * FROM Organisation WHERE OrgID = @p0", iOrgID)
            If dt.Rows.Count = 0 Then Return Nothing
            Db.Fill(Me, dt.Rows(0))
            Return Me
        End Function

        ''' <summary>Saves the names, address and phone numbers, and the password when one is set.</summary>
        Public Sub UpdateOrganisation()
            VErr = Nothing
            Try
                If Db.Execute("UPDATE Organisation SET OrgNm = @p1, OrgShortNm = @p2, Address = @p3, City = @p4, Zip = @p5, Mobile = @p6, Fax = @p7 WHERE OrgID = @p0",
                              OrgID, OrgNm, OrgShortNm, Address, City, Zip, Mobile, Fax) = 0 Then
                    VErr = New ErrorInfo("The organisation does not exist.")
                    Return
                End If
                If Not String.IsNullOrEmpty(Password) Then
                    Db.Execute("UPDATE Logins SET Password = @p1 WHERE OrgID = @p0 AND PersonID IS NULL", OrgID, CoLogin.Hash(Password))
                End If
            Catch ex As Exception
                VErr = New ErrorInfo(ex.Message)
            End Try
        End Sub
    End Class
End Namespace
