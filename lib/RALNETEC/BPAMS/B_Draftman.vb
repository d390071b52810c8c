Imports System.Security.Cryptography
Imports System.Text
Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A DCR operator (draftsman) allowed to run PreDCR, AutoDCR, printing or status changes: name,
    ''' mobile number, address, office, and the security code (kept as a SHA-256 hex digest) that
    ''' the administrator sends on activation. IsActive 1 marks a registration still waiting for
    ''' activation, 0 an activated operator.
    ''' </summary>
    Public Class B_Draftman
        Public Property ID As Integer
        Public Property Name As String = ""
        Public Property MobileNo As String = ""
        Public Property EmailId As String = ""
        Public Property Address As String = ""
        Public Property City As String = ""
        Public Property State As String = ""
        Public Property PinCode As Integer
        Public Property LocationId As Integer
        Public Property IsActive As Integer
        Public Property AuthenticationCode As String = ""

        Private Shared Function Digest(ByVal sCode As String) As String
            If String.IsNullOrEmpty(sCode) Then Return ""
            Using oSha As SHA256 = SHA256.Create()
                Dim oHex As New StringBuilder
                For Each b As Byte In oSha.ComputeHash(Encoding.UTF8.GetBytes(sCode))
                    oHex.Append(b.ToString("x2"))
                Next
                Return oHex.ToString()
            End Using
        End Function

        ''' <summary>True when an operator with that mobile number has an IsActive value in the list ("0,1").</summary>
        Public Function CheckForUniqueDraftMan(ByVal sMobileNo As String, ByVal sIsActive As String) As Boolean
            Dim sList As String = BP_Rows.NumberList(sIsActive)
            If sList Is Nothing Then sList = "0,1"
            Return CLng(Db.Scalar("SELECT COUNT(*) FROM B_Draftman WHERE MobileNo = @p0 AND IsActive IN (" & sList & ")", Trim(If(sMobileNo, "")))) > 0
        End Function

        ''' <summary>The ID of the activated operator with that mobile number and security code; 0 when they do not match.</summary>
        Public Function CheckAuthentication(ByVal sMobileNo As String, ByVal sCode As String, Optional ByVal iIsActive As Integer = 0) As Integer
            If Trim(If(sCode, "")) = "" Then Return 0
            Dim oId As Object = Db.Scalar("SELECT ID FROM B_Draftman WHERE MobileNo = @p0 AND AuthenticationCode = @p1 AND IsActive = @p2",
                Trim(If(sMobileNo, "")), Digest(Trim(sCode)), iIsActive)
            If oId Is Nothing OrElse IsDBNull(oId) Then Return 0
            Return CInt(oId)
        End Function

        ''' <summary>Replaces an activated operator's security code when the old one matches.</summary>
        Public Function UpdateAuthentication(ByVal sMobileNo As String, ByVal sOldCode As String, ByVal sNewCode As String, Optional ByVal iIsActive As Integer = 0) As Boolean
            If Trim(If(sNewCode, "")) = "" OrElse CheckAuthentication(sMobileNo, sOldCode, iIsActive) = 0 Then Return False
            Return Db.Execute("UPDATE B_Draftman SET AuthenticationCode = @p0 WHERE MobileNo = @p1 AND AuthenticationCode = @p2 AND IsActive = @p3",
                Digest(Trim(sNewCode)), Trim(If(sMobileNo, "")), Digest(Trim(sOldCode)), iIsActive) > 0
        End Function

        ''' <summary>The operators whose IsActive is in the list ("0,1"), with their office's name (LocationName, the BP_Misc office of UseType 4 the registration form lists).</summary>
        Public Shared Function GetAllDraftMan(ByVal sIsActive As String) As DataSet
            Dim sList As String = BP_Rows.NumberList(sIsActive)
            If sList Is Nothing Then sList = "0,1"
            Return BP_Rows.AsDataSet(Db.Table("SELECT d.*, COALESCE(l.LocationName, '') AS LocationName FROM B_Draftman d LEFT JOIN (SELECT ID, Description AS LocationName FROM BP_Misc WHERE UseType = 4) l ON l.ID = d.LocationId " &
                "WHERE d.IsActive IN (" & sList & ") ORDER BY d.Name"))
        End Function

        ''' <summary>Sets an operator's IsActive and security code; returns the operator's mobile number.</summary>
        Public Shared Function UpdateDraftman(ByVal oId As Object, ByVal iIsActive As Integer, ByVal sCode As String) As String
            Dim lId As Long = CLng(Val(If(oId, 0)))
            Db.Execute("UPDATE B_Draftman SET IsActive = @p0, AuthenticationCode = @p1 WHERE ID = @p2", iIsActive, Digest(Trim(If(sCode, ""))), lId)
            Return CStr(If(Db.Scalar("SELECT MobileNo FROM B_Draftman WHERE ID = @p0", lId), ""))
        End Function

        ''' <summary>Loads the operator of that ID into this object.</summary>
        Public Sub GetMyDetail(ByVal oId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_Draftman WHERE ID = @p0", CLng(Val(If(oId, 0))))
        End Sub

        ''' <summary>Registers this operator; ID holds the new ID.</summary>
        Public Function Save() As Integer
            ID = 0
            AuthenticationCode = Digest(AuthenticationCode)
            Return CInt(BP_Rows.Insert(Me, "B_Draftman", "ID"))
        End Function
    End Class
End Namespace
