Imports RALNETEC.DataAccess

Namespace HRMS
    ''' <summary>
    ''' A person of the system: an officer (ClassID 2) or a registered architect, engineer or
    ''' other consultant (ClassID 5, the class of VCommon.ClassType.Expert; SubClassID their
    ''' Person.PersonType). A registration is valid until the RelievingDate of the person's
    ''' latest Exp_ServiceDetails row.
    ''' </summary>
    Public Class Expert
        Inherits Person
        Implements IDisposable

        Public Property ExpertID As Long
        Public Property DesignationID As Integer
        Public Property DepartmentID As Integer
        Public Property OfficeID As Integer
        Public Property OrgId As Integer
        Public Property PostID As Integer
        Public Property RoleID As Integer
        Public Property SubClassID As Integer
        ''' <summary>Address lines joined by "$".</summary>
        Public Property Address As String
        Public Property City As String
        Public Property State As String
        Public Property Zip As String
        Public Property Phone As String
        Public Property Mobile As String
        Public Property Fax As String
        Public Property Email As String
        Public Property Initials As String
        Public Property Qualification As String
        Public Property RegistrationNo As String
        ''' <summary>A new password for the person's login; saved by UpdateExpert when set.</summary>
        Public Property Password As String
        ''' <summary>Set when the last UpdateExpert failed.</summary>
        Public Property VErr As CoServer.ErrorInfo

        ''' <summary>Loads the person of that ID into this object and returns it; Nothing (and this object unchanged) when there is none.</summary>
        Public Function GetExpertByID(ByVal lExpertID As Object, Optional ByVal sConnName As String = "DataSource") As Expert
            Return Load("SELECT * FROM Expert WHERE ExpertID = @p0", Num(lExpertID))
        End Function

        ''' <summary>The same as GetExpertByID.</summary>
        Public Function GetByID(ByVal lExpertID As Object) As Expert
            Return GetExpertByID(lExpertID)
        End Function

        ''' <summary>Loads the holder of a post into this object and returns it; Nothing when the post has none.</summary>
        Public Function GetExpertByPostID(ByVal lPostID As Object) As Expert
            Return Load("SELECT * FROM Expert WHERE PostID = @p0 ORDER BY ExpertID LIMIT 1", Num(lPostID))
        End Function

        Private Function Load(ByVal sSql As String, ByVal oValue As Object) As Expert
            Dim dt As DataTable = Db.Table(sSql, oValue)
            If dt.Rows.Count = 0 Then Return Nothing
            Db.Fill(Me, dt.Rows(0))
            Return Me
        End Function

        ''' <summary>The person's role (RoleID, RoleName).</summary>
        Public Function GetExpertRoles(ByVal lExpertID As Object) As DataTable
            Return Db.Table("SELECT R.RoleID, R.RoleName FROM Expert E JOIN Role R ON R.RoleID = E.RoleID WHERE E.ExpertID = @p0", Num(lExpertID))
        End Function

        ''' <summary>Saves the name, address, phone numbers and e-mail, and the password when one is set.</summary>
        Public Sub UpdateExpert()
            VErr = Nothing
            Try
                If Db.Execute("UPDATE Expert SET Name = @p1, Address = @p2, City = @p3, State = @p4, Zip = @p5, Phone = @p6, Mobile = @p7, Fax = @p8, " &
                              "Email = @p9, Initials = @p10 WHERE ExpertID = @p0",
                              ExpertID, Name, Address, City, State, Zip, Phone, Mobile, Fax, Email, Initials) = 0 Then
                    VErr = New CoServer.ErrorInfo("The person does not exist.")
                    Return
                End If
                If Not String.IsNullOrEmpty(Password) Then
                    Db.Execute("UPDATE Logins SET Password = @p1 WHERE PersonID = @p0 AND PersonType = 1", ExpertID, CoServer.CoLogin.Hash(Password))
                End If
            Catch ex As Exception
                VErr = New CoServer.ErrorInfo(ex.Message)
            End Try
        End Sub

        ''' <summary>Sets a person's status (BlockUser: 4 blocked, 2 revoked).</summary>
        Public Sub UpdatePersonStatus(ByVal lPersonID As Object, ByVal iStatus As Integer)
            Db.Execute("UPDATE Expert SET Status = @p1 WHERE ExpertID = @p0", Num(lPersonID), iStatus)
        End Sub

        ''' <summary>
        ''' The persons that match the given filters, one row each. Column 5 is the name; the
        ''' others include ExpId and PersonID (the person's ID), Email, Mobile, PostID, PostName,
        ''' DesignationID and, with the service details, RelievingDate.
        ''' </summary>
        Private Shared Function Search(ByVal bService As Boolean, ByVal OrgId As Object, ByVal ExpertID As Object, ByVal ClassSubClass As Object,
                                       ByVal PersonName As Object, ByVal DesignationIDs As Object, ByVal OfficeId As Object,
                                       ByVal sOrderBy As Object, ByVal bAsc As Object) As DataTable
            Dim sSql As String = "SELECT E.ExpertID AS ExpId, E.ExpertID AS PersonID, E.OrgId, E.ClassID, E.SubClassID, E.Name, E.DesignationID, " &
                "E.DepartmentID, E.OfficeID, E.PostID, P.PostName, E.RoleID, E.Email, E.Mobile, E.Phone, E.Address, E.City, E.Qualification, " &
                "E.RegistrationNo, E.Status" & If(bService, ", S.RelievingDate", "") &
                " FROM Expert E LEFT JOIN MstPost P ON P.ID = E.PostID" &
                If(bService, " LEFT JOIN Exp_ServiceDetails S ON S.ServiceID = (SELECT MAX(ServiceID) FROM Exp_ServiceDetails WHERE ExpertID = E.ExpertID)", "") &
                " WHERE 1 = 1"
            Dim oValues As New List(Of Object)
            ' The callers pass the organisation, or in its place the user's or department's ID: it
            ' filters only when an organisation of that ID exists.
            If Given(OrgId) AndAlso Num(OrgId) > 0 Then
                AddFilter(sSql, oValues, "(E.OrgId = @v OR NOT EXISTS (SELECT 1 FROM Organisation WHERE OrgID = @v))", Num(OrgId))
            End If
            If Given(ExpertID) AndAlso Num(ExpertID) > 0 Then AddFilter(sSql, oValues, "E.ExpertID = @v", Num(ExpertID))
            ' "5,7": person classes (2 officer, 5 consultant) and consultant types in one list. A
            ' person's class must be in it and, when it names types, the person's type too.
            Dim oClasses As New List(Of Long)
            Dim oTypes As New List(Of Long)
            For Each lValue In NumberList(ClassSubClass)
                If lValue = 2 OrElse lValue = 5 Then oClasses.Add(lValue) Else oTypes.Add(lValue)
            Next
            AddInFilter(sSql, oValues, "E.ClassID", oClasses)
            AddInFilter(sSql, oValues, "E.SubClassID", oTypes)
            If Given(PersonName) Then AddFilter(sSql, oValues, "E.Name = @v", Convert.ToString(PersonName))
            AddInFilter(sSql, oValues, "E.DesignationID", NumberList(DesignationIDs))
            If Given(OfficeId) AndAlso Num(OfficeId) > 0 Then AddFilter(sSql, oValues, "E.OfficeID = @v", Num(OfficeId))
            sSql &= OrderBy(sOrderBy, bAsc, "Name", "Name", "ExpertID", "DesignationID", "PostName", "RegistrationNo")
            Return Db.Table(sSql, oValues.ToArray())
        End Function

        ''' <summary>
        ''' The persons of an organisation (see Search for the columns): of that ID, of the person
        ''' classes and consultant types of a "5,7" list, of that name, of the designations of a
        ''' comma list and of that office, when given; sorted by sOrderBy ("P.Name": the name). The
        ''' callers' other arguments select nothing here.
        ''' </summary>
        Public Function GetExperts(ByVal OrgId As Object, Optional ByVal ExpertID As Object = Nothing, Optional ByVal ClassSubClass As Object = Nothing,
                                   Optional ByVal PersonName As Object = Nothing, Optional ByVal p5 As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                                   Optional ByVal DesignationIDs As Object = Nothing, Optional ByVal p8 As Object = Nothing, Optional ByVal p9 As Object = Nothing,
                                   Optional ByVal OfficeId As Object = Nothing, Optional ByVal sOrderBy As Object = "P.Name", Optional ByVal bAsc As Object = True,
                                   Optional ByVal p13 As Object = Nothing, Optional ByVal p14 As Object = Nothing, Optional ByVal p15 As Object = Nothing,
                                   Optional ByVal p16 As Object = Nothing, Optional ByVal p17 As Object = Nothing, Optional ByVal p18 As Object = Nothing,
                                   Optional ByVal p19 As Object = Nothing, Optional ByVal p20 As Object = Nothing, Optional ByVal p21 As Object = Nothing,
                                   Optional ByVal p22 As Object = Nothing, Optional ByVal p23 As Object = Nothing, Optional ByVal p24 As Object = Nothing,
                                   Optional ByVal p25 As Object = Nothing) As DataTable
            Return Search(False, OrgId, ExpertID, ClassSubClass, PersonName, DesignationIDs, OfficeId, sOrderBy, bAsc)
        End Function

        ''' <summary>
        ''' As GetExperts, with the RelievingDate of each person's latest service details (the end
        ''' of a consultant's registration).
        ''' </summary>
        Public Function GetExpertsServiceDetails(ByVal OrgId As Object, Optional ByVal ExpertID As Object = Nothing, Optional ByVal ClassSubClass As Object = Nothing,
                                                 Optional ByVal PersonName As Object = Nothing, Optional ByVal p5 As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                                                 Optional ByVal DesignationIDs As Object = Nothing, Optional ByVal p8 As Object = Nothing, Optional ByVal p9 As Object = Nothing,
                                                 Optional ByVal OfficeId As Object = Nothing, Optional ByVal sOrderBy As Object = "P.Name", Optional ByVal bAsc As Object = True,
                                                 Optional ByVal p13 As Object = Nothing, Optional ByVal p14 As Object = Nothing, Optional ByVal p15 As Object = Nothing,
                                                 Optional ByVal p16 As Object = Nothing, Optional ByVal p17 As Object = Nothing, Optional ByVal p18 As Object = Nothing,
                                                 Optional ByVal p19 As Object = Nothing, Optional ByVal p20 As Object = Nothing, Optional ByVal p21 As Object = Nothing) As DataTable
            Return Search(True, OrgId, ExpertID, ClassSubClass, PersonName, DesignationIDs, OfficeId, sOrderBy, bAsc)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
