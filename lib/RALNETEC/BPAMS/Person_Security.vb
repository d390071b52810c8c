Imports System.Web
Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A machine registered for a DCR-cell operator: the client reports each network adapter as
    ''' Caption#MACAddress#Description, and a person may work only from a registered, active one.
    ''' IsActive 1 marks a registration still waiting for the administrator, 0 an activated machine.
    ''' </summary>
    Public Class Person_Security

        ''' <summary>
        ''' The kind of device registered: Email the mobiles registered by e-mail ID (the list of
        ''' MachineRegistration.aspx?iVal=1, "Registered Mobiles"), Mobile the machines (its other
        ''' list); All lists both.
        ''' </summary>
        Public Enum enDeviceType
            All = 0
            Email = 1
            Mobile = 2
        End Enum

        Public Property ID As Long
        Public Property PersonID As Long
        Public Property PersonName As String = ""
        Public Property MobileNo As String = ""
        Public Property MachineName As String = ""
        Public Property Caption As String = ""
        Public Property MACAddress As String = ""
        Public Property Description As String = ""
        Public Property IsActive As Integer
        ''' <summary>The enDeviceType Save stores: by default the list of the page registering it (iVal 1: Email, else Mobile).</summary>
        Public Property DeviceType As enDeviceType = PageDeviceType()

        Private Const sColumns As String = "ID, PersonID, PersonName, MobileNo, MachineName, Caption, MACAddress, Description, IsActive, DeviceType"

        ''' <summary>The device type of the registration page's list: iVal 1 the mobiles (Email), any other the machines (Mobile).</summary>
        Private Shared Function PageDeviceType() As enDeviceType
            If HttpContext.Current IsNot Nothing AndAlso Val(HttpContext.Current.Request.QueryString("iVal")) = 1 Then Return enDeviceType.Email
            Return enDeviceType.Mobile
        End Function

        ''' <summary>The registrations of a person of that device type (All: every one) whose IsActive is in the list sIsActive ("0,1").</summary>
        Public Function GetPerson_Security(ByVal lPersonID As Long, ByVal sIsActive As String, Optional ByVal iDeviceType As enDeviceType = enDeviceType.All) As DataSet
            Return AsDataSet(Db.Table("SELECT " & sColumns & " FROM Person_Security WHERE PersonID = @p0 AND (@p1 = 0 OR DeviceType = @p1) AND IsActive IN (" &
                                      clsDataAccessFunctions.IdList(sIsActive) & ") ORDER BY ID", lPersonID, CInt(iDeviceType)))
        End Function

        ''' <summary>Every registration of that device type (All: every one) whose IsActive is in the list sIsActive ("0,1").</summary>
        Public Function GetAllPerson_Security(ByVal sIsActive As String, Optional ByVal iDeviceType As enDeviceType = enDeviceType.All) As DataSet
            Return AsDataSet(Db.Table("SELECT " & sColumns & " FROM Person_Security WHERE (@p0 = 0 OR DeviceType = @p0) AND IsActive IN (" &
                                      clsDataAccessFunctions.IdList(sIsActive) & ") ORDER BY PersonName, ID", CInt(iDeviceType)))
        End Function

        ''' <summary>
        ''' How many registrations of the person (lPersonID &gt; 0; any person otherwise) match the
        ''' adapter (description, caption, MAC address) with IsActive in sIsActive (activated, "0", when not given).
        ''' </summary>
        Public Function GetCount(ByVal lPersonID As Long, ByVal sDescription As String, ByVal sCaption As String, ByVal sMACAddress As String,
                                 Optional ByVal sMachineName As String = "", Optional ByVal sMobileNo As String = "",
                                 Optional ByVal sIsActive As String = "0", Optional ByVal iDeviceType As enDeviceType = enDeviceType.All) As Integer
            Return CInt(Db.Scalar("SELECT COUNT(*) FROM Person_Security WHERE (@p0 <= 0 OR PersonID = @p0) AND Description = @p1 AND Caption = @p2 AND MACAddress = @p3 " &
                                  "AND IsActive IN (" & clsDataAccessFunctions.IdList(sIsActive) & ")", lPersonID, Trim(sDescription), Trim(sCaption), Trim(sMACAddress)))
        End Function

        ''' <summary>The ID of the person's activated registration of that adapter; 0 when none.</summary>
        Public Function GetId(ByVal lPersonID As Long, ByVal sDescription As String, ByVal sCaption As String, ByVal sMACAddress As String) As Integer
            Dim o As Object = Db.Scalar("SELECT ID FROM Person_Security WHERE PersonID = @p0 AND Description = @p1 AND Caption = @p2 AND MACAddress = @p3 AND IsActive = 0 ORDER BY ID",
                                        lPersonID, Trim(sDescription), Trim(sCaption), Trim(sMACAddress))
            If o Is Nothing OrElse IsDBNull(o) Then Return 0
            Return CInt(o)
        End Function

        ''' <summary>Adds this registration; sets ID.</summary>
        Public Sub Save()
            ID = Db.Insert("INSERT INTO Person_Security (PersonID, PersonName, MobileNo, MachineName, Caption, MACAddress, Description, IsActive, DeviceType) " &
                           "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)", PersonID, PersonName, MobileNo, MachineName, Trim(Caption), Trim(MACAddress), Trim(Description), IsActive, CInt(DeviceType))
        End Sub

        ''' <summary>Sets IsActive of registration lID.</summary>
        Public Sub UpdateIsActive(ByVal lID As Long, ByVal iIsActive As Integer)
            Db.Execute("UPDATE Person_Security SET IsActive = @p1 WHERE ID = @p0", lID, iIsActive)
        End Sub

        Private Shared Function AsDataSet(ByVal dt As DataTable) As DataSet
            dt.TableName = "Person_Security"
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function
    End Class
End Namespace
