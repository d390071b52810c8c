Imports System.Data.SqlClient
Imports System.Web.HttpContext
Imports System.Web.Security
Imports System.Web
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI
Imports RALNETEC.BPAMS
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Text
Imports System.Drawing

Partial Public Class fnCommon
    Inherits System.Web.UI.Page


#Region "RadComboBox controls"
    ''' <summary>
    ''' Fills Telerik RadComboBox controls with consultants loaded through HRMS.Expert, remembers a
    ''' login in an HttpOnly cookie, and adds a DataGrid that can show an extra header row. The five
    ''' fill methods share one pattern: they query GetExpertsServiceDetails sorted by "P.Name",
    ''' insert a "Select" placeholder with value -1, then add one item per row, colouring people
    ''' whose RelievingDate has passed. EnryptLogin writes the cookie at login and DecryptLogin
    ''' reads it back when the login page loads. Both go through private machine-key helpers, which
    ''' must use the same purpose string. EnryptString and DecryptString are plain Base64 round
    ''' trips that have nothing to do with the cookie.
    ''' </summary>
    Public Sub fillArchitect(ByVal cboEmp As RadComboBox, ByVal OrgId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)
        Dim ds As DataTable
        Dim i As Integer

        Dim objConsultant As New HRMS.Expert
        ds = New DataTable
        ' The filter is a comma-separated string: 5 first, then the integer value of the Architect
        ' member. For an Int32-based enum, GetHashCode returns that integer.
        Dim consultant_type As String = "5," & HRMS.Person.PersonType.Architect.GetHashCode
        ' The empty slots skip optional parameters, so OfficeId arrives as the tenth argument. The
        ' "P.Name" sort sets the order in which items appear in the combo.
        ds = objConsultant.GetExpertsServiceDetails(OrgId, , consultant_type, , , , , , , OfficeId, "P.Name")

        ' The placeholder goes to index 0 with value -1 and is selected. Callers can therefore
        ' test for -1 to detect "nothing chosen".
        cboEmp.Items.Insert(0, New RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = -1
        cboEmp.SelectedIndex = 0

        ' With no rows the loop does not run, and the combo holds only the placeholder. Row i is
        ' inserted at i + 1, just after the placeholder. Items that were already in the combo are
        ' pushed below the new ones.
        For i = 0 To ds.Rows.Count - 1
            Dim strProfName As String
            If ds.Rows.Count > 0 Then
                strProfName = ""
                ' The display name comes from the sixth column (index 5) by position, not by name,
                ' so the query's column order must not change. Each "$" is shown as a space.
                strProfName = ds.Rows(i).Item(5)
                strProfName = Replace(strProfName, "$", " ")
                ' A RelievingDate before today inserts the item and, when chkValidity is True,
                ' paints it red. Later dates go to the Else branch with default colour. Both
                ' branches add the item, so expired people are flagged, not hidden. Example: a
                ' RelievingDate of yesterday with chkValidity True gives a red item.
                If ds.Rows(i).Item("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New RadComboBoxItem(strProfName))
                    If chkValidity = True Then
                        CType(cboEmp.Items(i + 1), ControlItem).ForeColor = Color.Red
                    End If

                Else
                    cboEmp.Items.Insert(i + 1, New RadComboBoxItem(strProfName))
                End If

                ' PersonID becomes the item value, which is what a postback reads as the selected
                ' value.
                cboEmp.Items(i + 1).Value = ds.Rows(i).Item("PersonID")
            End If
        Next
        ' Dispose is reached only when no earlier line throws, because there is no Try/Finally.
        objConsultant.Dispose()
    End Sub

    ''' <summary>
    ''' Same steps as fillArchitect; only the person type in the filter differs (StuctEngr).
    ''' </summary>
    Public Sub fillStructuralEngineer(ByVal cboEmp As RadComboBox, ByVal OrgId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)
        Dim ds As DataTable
        Dim i As Integer

        Dim objConsultant As New HRMS.Expert
        ds = New DataTable
        Dim consultant_type As String = "5," & HRMS.Person.PersonType.StuctEngr.GetHashCode
        ds = objConsultant.GetExpertsServiceDetails(OrgId, , consultant_type, , , , , , , OfficeId, "P.Name")

        cboEmp.Items.Insert(0, New RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = -1
        cboEmp.SelectedIndex = 0

        For i = 0 To ds.Rows.Count - 1
            Dim strProfName As String
            If ds.Rows.Count > 0 Then
                strProfName = ""
                strProfName = ds.Rows(i).Item(5)
                strProfName = Replace(strProfName, "$", " ")
                If ds.Rows(i).Item("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New RadComboBoxItem(strProfName))
                    If chkValidity = True Then
                        CType(cboEmp.Items(i + 1), ControlItem).ForeColor = Color.Red
                    End If
                Else
                    cboEmp.Items.Insert(i + 1, New RadComboBoxItem(strProfName))
                End If

                cboEmp.Items(i + 1).Value = ds.Rows(i).Item("PersonID")
            End If
        Next
        objConsultant.Dispose()
    End Sub

    ''' <summary>
    ''' Same steps as fillArchitect, filtering on the LSE person type.
    ''' </summary>
    Public Sub fillLicenseEngineer(ByVal cboEmp As RadComboBox, ByVal OrgId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)
        Dim ds As DataTable
        Dim i As Integer

        Dim objConsultant As New HRMS.Expert
        ds = New DataTable
        Dim consultant_type As String = "5," & HRMS.Person.PersonType.LSE.GetHashCode
        ds = objConsultant.GetExpertsServiceDetails(OrgId, , consultant_type, , , , , , , OfficeId, "P.Name")

        cboEmp.Items.Insert(0, New RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = -1
        cboEmp.SelectedIndex = 0

        For i = 0 To ds.Rows.Count - 1
            Dim strProfName As String
            If ds.Rows.Count > 0 Then
                strProfName = ""
                strProfName = ds.Rows(i).Item(5)
                strProfName = Replace(strProfName, "$", " ")
                If ds.Rows(i).Item("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New RadComboBoxItem(strProfName))
                    If chkValidity = True Then
                        CType(cboEmp.Items(i + 1), ControlItem).ForeColor = Color.Red
                    End If
                Else
                    cboEmp.Items.Insert(i + 1, New RadComboBoxItem(strProfName))
                End If

                cboEmp.Items(i + 1).Value = ds.Rows(i).Item("PersonID")
            End If
        Next
        objConsultant.Dispose()
    End Sub

    ''' <summary>
    ''' Same steps as fillArchitect, filtering on the SupervisorRENBEVO person type.
    ''' </summary>
    Public Sub fillSupervisorRENBEVO(ByVal cboEmp As RadComboBox, ByVal OrgId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True, Optional ByVal eNumConsultant As clsEnums.enConsultantType = 9) ''here OfficeID represents AppID
        Dim ds As DataTable
        Dim i As Integer

        Dim objConsultant As New HRMS.Expert
        ds = New DataTable
        Dim consultant_type As String = "5," & HRMS.Person.PersonType.SupervisorRENBEVO.GetHashCode
        ds = objConsultant.GetExpertsServiceDetails(OrgId, , consultant_type, , , , , , , OfficeId, "P.Name")

        cboEmp.Items.Insert(0, New RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = -1
        cboEmp.SelectedIndex = 0

        For i = 0 To ds.Rows.Count - 1
            Dim strProfName As String
            If ds.Rows.Count > 0 Then
                strProfName = ""
                strProfName = ds.Rows(i).Item(5)
                strProfName = Replace(strProfName, "$", " ")
                If ds.Rows(i).Item("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New RadComboBoxItem(strProfName))
                    If chkValidity = True Then
                        CType(cboEmp.Items(i + 1), ControlItem).ForeColor = Color.Red
                    End If
                Else
                    cboEmp.Items.Insert(i + 1, New RadComboBoxItem(strProfName))
                End If

                cboEmp.Items(i + 1).Value = ds.Rows(i).Item("PersonID")
            End If
        Next
        objConsultant.Dispose()
    End Sub

    ''' <summary>
    ''' Same loop as fillArchitect, but the caller passes the whole filter string as
    ''' sClassSubClassId instead of it being built from a person type.
    ''' </summary>
    Public Sub fillConsultantRad(ByVal cboEmp As RadComboBox, ByVal OrgId As String, ByVal sClassSubClassId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)
        Dim ds As DataTable
        Dim i As Integer

        Dim objConsultant As New HRMS.Expert
        ds = New DataTable
        ds = objConsultant.GetExpertsServiceDetails(OrgId, , sClassSubClassId, , , , , , , OfficeId, "P.Name")

        cboEmp.Items.Insert(0, New RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = -1
        cboEmp.SelectedIndex = 0

        For i = 0 To ds.Rows.Count - 1
            Dim strProfName As String
            If ds.Rows.Count > 0 Then
                strProfName = ""
                strProfName = ds.Rows(i).Item(5)
                strProfName = Replace(strProfName, "$", " ")
                If ds.Rows(i).Item("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New RadComboBoxItem(strProfName))
                    If chkValidity = True Then
                        CType(cboEmp.Items(i + 1), ControlItem).ForeColor = Color.Red
                    End If
                Else
                    cboEmp.Items.Insert(i + 1, New RadComboBoxItem(strProfName))
                End If

                cboEmp.Items(i + 1).Value = ds.Rows(i).Item("PersonID")
            End If
        Next
        objConsultant.Dispose()
    End Sub

#End Region
    ''* This feature is used to save the login in the cookie (protected with the machine key) on LOGIN
    ''* And Reads from the Cookie and decodes it on load of LOGIN page
    Public Shared Sub EnryptLogin(ByVal txtLogin As TextBox, ByVal txtPassword As TextBox, ByVal chkRemember As HtmlInputCheckBox, Optional ByVal bDontCheckSession As Boolean = False)
        Dim bRemember As Boolean = chkRemember.Checked
        ' The checkbox state is kept in session so DecryptLogin can later decide whether to refill
        ' the password as well as the login.
        System.Web.HttpContext.Current.Session("RememberME") = bRemember

        If bRemember = True Then
            Dim myCookie As New HttpCookie("myCookie")
            Dim currentdate As Date
            Dim expirydate As Date
            'To Remove the existing cookie and any old info inside
            System.Web.HttpContext.Current.Response.Cookies.Remove("myCookie")
            System.Web.HttpContext.Current.Response.Cookies.Add(myCookie)

            ' Each value is protected with MachineKey, turned into Base64, then HTML-encoded.
            ' DecryptLogin must undo these steps in reverse order: HtmlDecode, Base64, Unprotect.
            Dim strSURName As String = System.Web.HttpContext.Current.Server.HtmlEncode(ProtectCookieValue(txtLogin.Text))
            Dim strPswd As String = System.Web.HttpContext.Current.Server.HtmlEncode(ProtectCookieValue(txtPassword.Text))
            ' HttpOnly keeps client script from reading the cookie.
            myCookie.HttpOnly = True
            myCookie.Values.Add("USR", strSURName)
            myCookie.Values.Add("PWD1", strPswd)

            'Cookie expires after the configured minutes, or after 30 minutes by default
            If Not seConfigBPAMS.Config_Session.GetConfigValue("CookieExpiryMin") = "" Then
                currentdate = Date.Now
                expirydate = currentdate.AddMinutes(Val(seConfigBPAMS.Config_Session.GetConfigValue("CookieExpiryMin")))
            Else
                currentdate = Date.Now
                expirydate = currentdate.AddMinutes(30)
            End If

            ' The expiry is set through the Response collection, so it applies to the cookie added
            ' above.
            System.Web.HttpContext.Current.Response.Cookies.Item("myCookie").Expires = expirydate
        Else
            'Notes is already expired
            System.Web.HttpContext.Current.Response.Cookies.Item("myCookie").Expires = Date.Now.AddMinutes(-1)

            If bDontCheckSession = True Then System.Web.HttpContext.Current.Response.Cookies.Item("myCookie").Expires = Date.Now.AddMinutes(-1)

        End If

    End Sub

    ''This is to decode the information from COOKIE
    Public Shared Sub DecryptLogin(ByVal txtLogin As TextBox, ByVal txtPasswor As TextBox, ByVal chkRemember As HtmlInputCheckBox, Optional ByVal bDontCheckSession As Boolean = False)
        'Decode Notes Cookie
        If Not (System.Web.HttpContext.Current.Request.Cookies("myCookie") Is Nothing) Then
            ' chkRemember is restored from session. An unset session value converts to False.
            Dim myCookie As HttpCookie = System.Web.HttpContext.Current.Request.Cookies.Get("myCookie")
            chkRemember.Checked = System.Web.HttpContext.Current.Session("RememberME")

            'Display both User Name and Password if "Remember---" is set, if not display only the User Name
            If bDontCheckSession = True Then
                ' With bDontCheckSession True, both fields and the remember flag are filled only
                ' when both values decode to non-empty text. A tampered or unreadable cookie
                ' yields "" and leaves the form alone.
                If Not (System.Web.HttpContext.Current.Server.HtmlDecode(UnprotectCookieValue(myCookie.Values("USR"))) = "") And Not (System.Web.HttpContext.Current.Server.HtmlDecode(UnprotectCookieValue(myCookie.Values("PWD1")))) = "" Then
                    txtLogin.Text = System.Web.HttpContext.Current.Server.HtmlDecode(UnprotectCookieValue(myCookie.Values("USR")))
                    ' The password is written as a "value" attribute because a TextBox in Password
                    ' mode does not render its Text property.
                    txtPasswor.Attributes.Add("value", System.Web.HttpContext.Current.Server.HtmlDecode(UnprotectCookieValue(System.Web.HttpContext.Current.Request.Cookies("myCookie")("PWD1"))))
                    System.Web.HttpContext.Current.Session("RememberME") = True
                    chkRemember.Checked = True
                End If
            Else
                ' Without bDontCheckSession, the session flag decides: True restores both values,
                ' otherwise only the login is shown.
                If CBool(System.Web.HttpContext.Current.Session("RememberME")) Then
                    txtLogin.Text = System.Web.HttpContext.Current.Server.HtmlDecode(UnprotectCookieValue(myCookie.Values("USR")))
                    txtPasswor.Attributes.Add("value", System.Web.HttpContext.Current.Server.HtmlDecode(UnprotectCookieValue(System.Web.HttpContext.Current.Request.Cookies("myCookie")("PWD1"))))
                Else
                    txtLogin.Text = System.Web.HttpContext.Current.Server.HtmlDecode(UnprotectCookieValue(myCookie.Values("USR")))
                End If
            End If

        End If
        ' SetNoStore keeps the response holding the prefilled values out of the cache.
        System.Web.HttpContext.Current.Response.Cache.SetNoStore()
    End Sub

    ''Protects a login cookie value with the machine key
    Private Shared Function ProtectCookieValue(ByVal strValue As String) As String
        Dim b As Byte() = System.Text.Encoding.UTF8.GetBytes(strValue)
        ' The purpose string "myCookie" binds the protected data to this use. UnprotectCookieValue
        ' must pass the same string or Unprotect fails.
        Return Convert.ToBase64String(MachineKey.Protect(b, "myCookie"))
    End Function

    ''Reads a login cookie value protected with the machine key; returns "" if it cannot be read
    Private Shared Function UnprotectCookieValue(ByVal strValue As String) As String
        ' A missing cookie value or an empty string returns "" before any decoding is tried.
        If String.IsNullOrEmpty(strValue) Then Return ""
        Try
            ' Bad Base64 raises FormatException. Data altered or protected under another key or
            ' purpose raises CryptographicException. Both are turned into "" so callers need only
            ' compare with "".
            Dim b As Byte() = MachineKey.Unprotect(Convert.FromBase64String(strValue), "myCookie")
            If b Is Nothing Then Return ""
            Return System.Text.Encoding.UTF8.GetString(b)
        Catch ex As FormatException
            Return ""
        Catch ex As System.Security.Cryptography.CryptographicException
            Return ""
        End Try
    End Function

    ''This Function is used to encode a string as Base64
    Public Shared Function EnryptString(ByVal strEncrypted As String) As String
        ' Each character is encoded as one ASCII byte, and characters outside ASCII become "?", so
        ' they do not survive a round trip. Example: "abc" gives "YWJj".
        Dim b As Byte() = System.Text.Encoding.ASCII.GetBytes(strEncrypted)
        Return Convert.ToBase64String(b)
    End Function

    ''This Function is used to decode a Base64 string
    Public Shared Function DecryptString(ByVal encrString As String) As String
        ' Input that is not valid Base64 throws FormatException, which is not caught here.
        Dim b As Byte() = Convert.FromBase64String(encrString)
        Return System.Text.Encoding.ASCII.GetString(b)
    End Function

    Public Enum enCaseNameType
        FullName = 1
        ShortName = 2
    End Enum

End Class
''' <summary>
''' class for dynamically showing other row as a header
''' </summary>
''' <remarks></remarks>
Public Class ExtraHeaderDataGrid
    Inherits DataGrid
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property ShowExtraHeader() As Boolean
        Get
            ' The flag lives in ViewState, so it persists across postbacks. When it was never set,
            ' it reads as False, matching the DefaultValue attribute.
            If (IsNothing(ViewState("__extraH"))) Then
                Return False
            Else
                Return CBool(ViewState("__extraH"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            ViewState("__extraH") = Value
        End Set
    End Property
    Protected Overrides Sub CreateControlHierarchy(ByVal useDataSource As Boolean)
        ' The base call builds the normal table first. The extra row is added only afterwards and
        ' only when ShowExtraHeader is True.
        MyBase.CreateControlHierarchy(useDataSource)
        If ShowExtraHeader = False Then
            Exit Sub
        End If
        ' Without child controls there is no table yet, so nothing is added.
        If Controls.Count > 0 Then
            ' Controls(0) is the table the DataGrid renders. Late binding through CObj reaches its
            ' Rows collection.
            Dim mRows As TableRowCollection = CObj(Me.Controls(0)).Rows
            Dim mccHeaderItem As DataGridItem = Nothing
            ' The item is created as a header with item and data-source index -1, so it is bound
            ' to no data row.
            mccHeaderItem = CreateItem(-1, -1, ListItemType.Header)
            mccHeaderItem.ID = "extraheader1"
            Dim e As DataGridItemEventArgs = New DataGridItemEventArgs(mccHeaderItem)
            ' ItemCreated is raised before the row is inserted, so page handlers can add cells to
            ' it. Inserting at index 0 puts it above the grid's own header.
            OnItemCreated(e)
            mRows.AddAt(0, mccHeaderItem)
        End If
    End Sub
End Class
Public Class fnCommonAttachment

End Class
