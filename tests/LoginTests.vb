Imports System.Net

Public Class LoginTests
    Implements IClassFixture(Of Site)
    Private ReadOnly oSite As Site

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    <Fact>
    Public Sub GoodLoginFillsTheSessionWritesTheRecordAndRedirects()
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' The login is expected to answer with a redirect that the browser reports itself, which
        ' lets the target in Location be compared exactly.
        Assert.Equal(HttpStatusCode.Redirect, b.Status)
        Assert.Equal("/autodcr_cms/MainFram.aspx", b.Location)
        ' The session record holds what the login put into the session.
        Assert.Equal("1|1|1|1|DMC", oSite.Query("SELECT UserId, UserClassId, DesignationId, OfficeId, OrgShortName FROM UserSessionInfo ORDER BY ID DESC LIMIT 1"))
        ' The session values reach the page: the designation (ConsoleID, read back as DesignationCode) and the organisation.
        b.Get("")
        ' The hidden fields are read from the root page fetched after login. They show that the
        ' session values written at login reach a later request.
        Assert.Equal("1", b.ValueOf("HiddenValues1_shidDesignationID"))
        Assert.Equal("DMC", b.ValueOf("HiddenValues1_shidORGShortNm"))
    End Sub

    <Fact>
    Public Sub OfficerLoginTakesTheDepartmentOfTheServiceRecord()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        Assert.Equal(HttpStatusCode.Redirect, b.Status)
        b.Get("")
        ' For this officer the designation, department and office come out as 16, 1 and 2. These
        ' differ from the architect's values in the test above.
        Assert.Equal("16", b.ValueOf("HiddenValues1_shidDesignationID"))
        Assert.Equal("1", b.ValueOf("HiddenValues1_shidDepartmentID"))
        Assert.Equal("2", b.ValueOf("HiddenValues1_shidOfficeID"))
    End Sub

    <Fact>
    Public Sub ContractorAndEmployeeLoginsRedirect()
        ' Each name logs in on a fresh Browser, so no session carries over. Both logins must
        ' redirect.
        For Each sName In {"contractor", "admin"}
            Dim b As New Browser(oSite)
            b.Login(sName)
            Assert.Equal(HttpStatusCode.Redirect, b.Status)
        Next
        ' ORDER BY ID DESC LIMIT 1 reads only the newest session record, which is the last login
        ' in the loop. So only that login's office -1 and designation 0 are checked.
        Assert.Equal("-1|0", oSite.Query("SELECT OfficeId, DesignationId FROM UserSessionInfo ORDER BY ID DESC LIMIT 1"))
    End Sub

    <Fact>
    Public Sub WrongPasswordStaysOnTheLoginPage()
        Dim b As New Browser(oSite)
        ' The second argument supplies a password. Calls that pass only the login name rely on
        ' Login's own default.
        b.Login("arch", "wrong")
        Assert.Equal(HttpStatusCode.OK, b.Status)
        Assert.Contains("Login1$txtLogin", b.Html)
        ' A refused login leaves the designation hidden field at 0. This shows that no session
        ' values were filled.
        Assert.Equal("0", b.ValueOf("HiddenValues1_shidDesignationID"))
    End Sub

    <Fact>
    Public Sub EmptyFieldShowsThePageMessage()
        Dim b As New Browser(oSite)
        ' A password of only spaces must count as empty and bring up the page's message instead of
        ' a failed-login attempt.
        b.Login("arch", "   ")
        Assert.Equal(HttpStatusCode.OK, b.Status)
        Assert.Equal("Enter Login Name & Password.", b.TextOf("Login1_lblError"))
    End Sub
End Class
