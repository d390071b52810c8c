' Handles the login form: checks that both boxes are filled, verifies the credentials through
' CoServer.CoLogin, and on success fills Config_Session with the user's identity, organisation,
' office and start URL. It then records the session and redirects to the main frame. The first row
' returned by Login picks the path: its first column selects the Master or Employee branch, and
' under Master its third column picks the contractor or expert lookup. The final UserSessionInfo
' record reads back the session keys those branches wrote, so it must come after them.
Imports System.Data
Imports CoServer
Imports CoServer.clsEnums
Imports RALNETEC.DataAccess
Imports seConfigBPAMS.Config_Session
Imports seConfigBPAMS
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Object

Imports CSWorkFlow
Imports HRMS

Partial Class Login1
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Runs on every request, postbacks included, so the login box gets focus on first display
        ' and after each failed attempt.
        SetFocus(txtLogin)

    End Sub

    Private Sub ImageButton1_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ImageButton1.Click
        ' Whitespace-only input counts as empty in either box, and the user stays on the form with
        ' an error message.
        If Trim(txtLogin.Text) = "" Or Trim(txtPasswd.Text) = "" Then
            lblError.Text = "Enter Login Name & Password."
            SetFocus(txtLogin)
            Exit Sub
        Else
            Dim DtLogin As New DataTable
            Dim clLogin As New CoServer.CoLogin
            ' There is no Catch, so an exception from any lookup reaches the page after the
            ' Finally block disposes clLogin.
            Try

            clLogin.LoginName = Trim(txtLogin.Text)
            ' The identifier is stored untrimmed and before the credentials are checked, so it
            ' stays in the session even when login fails.
            Config_Session.SessionValue(Config_Session.enConfigKeys.LoginIdent) = txtLogin.Text
            clLogin.Password = Trim(txtPasswd.Text)
            DtLogin = clLogin.Login()

            ' Any VErr that is not Nothing is treated as failure, and its content is not shown to
            ' the user.
            If clLogin.VErr IsNot Nothing Then
                lblError.Text = "Login failed. Check Login Name & Password."
                SetFocus(txtLogin)
            Else
                ' From here on the code assumes Login returned at least one row. UserInfo joins
                ' the first two columns, so values 1 and 42 give "1,42".
                Config_Session.SessionValue(Config_Session.enConfigKeys.UserInfo) = DtLogin.Rows(0).Item(0) & "," & DtLogin.Rows(0).Item(1)
                ' A row whose first column matches neither Master nor Employee sets no further
                ' keys but still reaches the session record and the redirect.
                If DtLogin.Rows(0).Item(0) = CInt(enModule.Master) Then


                    ' When the third column is DBNull no lookup runs, and only UserInfo has been
                    ' set before the session record is saved.
                    If Not IsDBNull(DtLogin.Rows(0).Item(2)) Then
                        If DtLogin.Rows(0).Item(2) = Role.Contractor Then
                            Dim usr As New PersonContractor
                            Dim vLoc As New VRecordLocation
                            ' GetContractorByID returns the record as a new object. If it returns
                            ' Nothing, the role lookup and all the session writes that follow are
                            ' skipped.
                            usr = usr.GetContractorByID(CLng(DtLogin.Rows(0).Item(1)))
                            Dim objRole As New Role
                            If usr IsNot Nothing Then
                                ' DtLogin is replaced here by the console row for the role, so
                                ' columns 10 and 15 read below come from this table and not from
                                ' the login result.
                                DtLogin = objRole.GetConsoleInfo(usr.RoleID, "ConsoleID", True)
                            End If
                            objRole.Dispose()
                            If usr IsNot Nothing AndAlso DtLogin IsNot Nothing Then
                                Config_Session.SessionValue(Config_Session.enConfigKeys.UserType) = CInt(enModule.Master)
                                Config_Session.SessionValue(Config_Session.enConfigKeys.UserID) = DtLogin.Rows(0).Item(1)
                                Config_Session.SessionValue(Config_Session.enConfigKeys.RoleID) = usr.RoleID
                                Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID) = usr.OfficeID
                                Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId) = usr.OrgId
                                Dim objOrg As New Organisation
                                objOrg = objOrg.GetOrganisationByID(usr.OrgId)
                                Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName) = objOrg.OrgShortNm
                                objOrg = Nothing
                                Config_Session.SessionValue(Config_Session.enConfigKeys.UserName) = usr.Name
                                ' GetLocationById fills vLoc itself, and the next line reads the
                                ' location name from it.
                                vLoc.GetLocationById(Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID), "DataSource")
                                Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeName) = vLoc.LocationName
                                ' Column 10 holds a page address. If it ends in aspx it has no
                                ' query string yet, so access is appended with a question mark:
                                ' list.aspx gives list.aspx?access=5, while page.aspx?id=2 gives
                                ' page.aspx?id=2&access=5.
                                If Right(DtLogin.Rows(0).Item(10), 4) = "aspx" Then
                                    Config_Session.SessionValue(Config_Session.enConfigKeys.Url) = DtLogin.Rows(0).Item(10) & "?access=" & DtLogin.Rows(0).Item(15)
                                Else
                                    Config_Session.SessionValue(Config_Session.enConfigKeys.Url) = DtLogin.Rows(0).Item(10) & "&access=" & DtLogin.Rows(0).Item(15)
                                End If
                            End If
                        Else
                            ' Any role other than contractor takes the expert path, which mirrors
                            ' the contractor one but also stores designation, post and department.
                            Dim usr As New Expert
                            Dim objExpertServiceDetails As Exp_ServiceDetails
                            Dim vLoc As New VRecordLocation

                            usr = usr.GetExpertByID(CLng(DtLogin.Rows(0).Item(1)), "DataSource")
                            Dim objRole As New Role

                            If usr IsNot Nothing Then
                                DtLogin = objRole.GetConsoleInfo(usr.RoleID, "ConsoleID", True)
                            End If
                            objRole.Dispose()
                            If usr IsNot Nothing AndAlso DtLogin IsNot Nothing Then
                                Config_Session.SessionValue(Config_Session.enConfigKeys.UserType) = CInt(enModule.Master)
                                Config_Session.SessionValue(Config_Session.enConfigKeys.UserID) = usr.ExpertID
                                Config_Session.SessionValue(Config_Session.enConfigKeys.RoleID) = usr.RoleID
                                Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID) = usr.OfficeID
                                Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId) = usr.OrgId
                                Config_Session.SessionValue(Config_Session.enConfigKeys.ConsoleID) = usr.DesignationID
                                Config_Session.SessionValue(Config_Session.enConfigKeys.PostID) = usr.PostID
                                objExpertServiceDetails = New Exp_ServiceDetails
                                objExpertServiceDetails = objExpertServiceDetails.GetExpertServiceDetailsById(usr.ExpertID, 0)
                                ' DepartmentID is written only when service details exist and
                                ' carry a positive department. Otherwise any earlier value for
                                ' that key is left in place.
                                If Not objExpertServiceDetails Is Nothing Then
                                    If objExpertServiceDetails.DepartmentId > 0 Then
                                        Config_Session.SessionValue(Config_Session.enConfigKeys.DepartmentID) = objExpertServiceDetails.DepartmentId
                                    End If
                                End If

                                Dim objOrg As New Organisation
                                objOrg = objOrg.GetOrganisationByID(usr.OrgId)
                                Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName) = objOrg.OrgShortNm
                                objOrg = Nothing
                                Config_Session.SessionValue(Config_Session.enConfigKeys.UserName) = usr.Name
                                vLoc.GetLocationById(Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID), "DataSource")
                                Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeName) = vLoc.LocationName
                                If Right(DtLogin.Rows(0).Item(10), 4) = "aspx" Then
                                    Config_Session.SessionValue(Config_Session.enConfigKeys.Url) = DtLogin.Rows(0).Item(10) & "?access=" & DtLogin.Rows(0).Item(15)
                                Else
                                    Config_Session.SessionValue(Config_Session.enConfigKeys.Url) = DtLogin.Rows(0).Item(10) & "&access=" & DtLogin.Rows(0).Item(15)
                                End If
                            End If
                        End If
                    End If
                ElseIf DtLogin.Rows(0).Item(0) = CInt(enModule.Employee) Then
                    ' The Employee path uses a fixed start URL and fixed office, user and console
                    ' values instead of per-user lookups, and UserType is set to AdmInst, not
                    ' Employee.
                    Config_Session.SessionValue(Config_Session.enConfigKeys.Url) = "master/employee/list.aspx?ival=1&access=31"
                    Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId) = DtLogin.Rows(0).Item("id")
                    Dim objOrg As New Organisation
                    objOrg = objOrg.GetOrganisationByID(Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId))
                    Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName) = GetConfigValue("Org")
                    objOrg = Nothing
                    Config_Session.SessionValue(Config_Session.enConfigKeys.UserType) = CInt(enModule.AdmInst)
                    Config_Session.SessionValue(Config_Session.enConfigKeys.UserID) = CInt(enOffice.CorpOff)
                    Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID) = "-1"
                    Config_Session.SessionValue(Config_Session.enConfigKeys.ConsoleID) = 0

                End If

                ' DesignationId reads ConsoleID, which the contractor path never sets, so on that
                ' path it holds whatever the session already had.
                Dim user_session_info_for_login As New UserSessionInfo
                With user_session_info_for_login
                    .DesignationId = Config_Session.SessionValue(Config_Session.enConfigKeys.ConsoleID)
                    .OfficeId = Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID)
                    .OrgId = Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId)
                    .OrgShortName = Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName)
                    .SessionId = Me.Session.SessionID
                    .UserClassId = Config_Session.SessionValue(Config_Session.enConfigKeys.UserType)
                    .UserId = Config_Session.SessionValue(Config_Session.enConfigKeys.UserID)
                    .LoginTime = DateTime.Now
                    .SaveData(UserSessionInfo.MODE.SessionAdd)
                End With

                ' Passing False lets the response finish without ending the request thread, so the
                ' Finally block still disposes clLogin.
                Response.Redirect("../../autodcr_cms/MainFram.aspx", False)
            End If
            Finally
                clLogin.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Emits a script that focuses the control by its client ID once the page loads. Because the
    ''' key FocusScript is fixed, only the first call in a request takes effect.
    ''' </summary>
    Public Sub SetFocus(ByVal ctrl As Control)
        Dim sScript As String = "<script language='javascript'>" & _
                                "document.getElementById('" + _
                                ctrl.ClientID + "').focus();</script>"

        Page.RegisterStartupScript("FocusScript", sScript)
    End Sub
End Class
