Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>Starts the site for a test class, on its own port with a fresh database and upload folder.</summary>
Public Class Site
    Implements IDisposable

    ''' <summary>The site's port: BPAMS_TEST_PORT, else 18080.</summary>
    Public Shared ReadOnly FirstPort As Integer = CInt(If(Environment.GetEnvironmentVariable("BPAMS_TEST_PORT"), "18080"))
    Private Shared iStarted As Integer
    ''' <summary>This site's port: each test class starts its own site, one after another, from FirstPort on.</summary>
    Public ReadOnly Property Port As Integer = FirstPort + Threading.Interlocked.Increment(iStarted) - 1
    Public ReadOnly Property BaseUrl As String = "http://127.0.0.1:" & Port & "/"
    Public ReadOnly Property DataFolder As String = Path.Combine(Path.GetTempPath(), "bpams-tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly sScript As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../bpams.sh"))

    Public Sub New()
        Directory.CreateDirectory(DataFolder)
        Run("start " & Port & " " & DataFolder)
    End Sub

    ''' <summary>The database's file, made by the site at its first query.</summary>
    Public ReadOnly Property DatabaseFile As String
        Get
            Return Path.Combine(DataFolder, "bpams.db")
        End Get
    End Property

    ''' <summary>A query's first value, through the sqlite3 shell.</summary>
    Public Function Query(ByVal sSql As String) As String
        Dim oInfo As New ProcessStartInfo("sqlite3", {DatabaseFile, sSql}) With {.RedirectStandardOutput = True}
        Using oProc = Process.Start(oInfo)
            Dim sOut = oProc.StandardOutput.ReadToEnd()
            oProc.WaitForExit()
            Return sOut.Trim()
        End Using
    End Function

    Private Sub Run(ByVal sArgs As String)
        Using oProc = Process.Start(New ProcessStartInfo("bash", sScript & " " & sArgs))
            oProc.WaitForExit()
            If oProc.ExitCode <> 0 Then Throw New Exception("bpams.sh " & sArgs & " failed")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run("stop " & Port)
        Directory.Delete(DataFolder, True)
    End Sub
End Class

<CollectionDefinition("Site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of Site)
End Class

''' <summary>A browser: keeps the session cookie, reads the form of the last page and posts it back.</summary>
Public Class Browser
    Private ReadOnly oClient As HttpClient
    Private ReadOnly sBase As String
    Public Property Html As String = ""
    Public Property Url As String = ""
    Public Property Status As HttpStatusCode
    ''' <summary>Where the last response redirected to, if it did.</summary>
    Public Property Location As String

    Public Sub New(ByVal oSite As Site)
        sBase = oSite.BaseUrl
        oClient = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False})
    End Sub

    Public Function [Get](ByVal sPath As String) As String
        Url = sPath
        Return Take(oClient.GetAsync(sBase & sPath).Result)
    End Function

    ''' <summary>Posts form fields to a URL, as a page's script posts to a service.</summary>
    Public Function Post(ByVal sPath As String, ByVal oFields As Dictionary(Of String, String)) As String
        Return Take(oClient.PostAsync(sBase & sPath, New FormUrlEncodedContent(oFields)).Result)
    End Function

    ''' <summary>Calls a page or script method by GET as a client script does (JSON content type); returns the body.</summary>
    Public Function GetJson(ByVal sPath As String) As String
        Dim oRequest As New HttpRequestMessage(HttpMethod.Get, sBase & sPath)
        oRequest.Headers.TryAddWithoutValidation("Content-Type", "application/json; charset=utf-8")
        oRequest.Content = New StringContent("", Text.Encoding.UTF8, "application/json")
        Return Take(oClient.SendAsync(oRequest).Result)
    End Function

    ''' <summary>Posts the last page's form back: its hidden and text fields, changed by oFields.</summary>
    Public Function PostBack(ByVal oFields As Dictionary(Of String, String)) As String
        Return Take(oClient.PostAsync(sBase & Url, New FormUrlEncodedContent(FormFields(oFields))).Result)
    End Function

    ''' <summary>Posts the last page's form back as multipart, with a file in the input named sFileField.</summary>
    Public Function PostBackWithFile(ByVal oFields As Dictionary(Of String, String), ByVal sFileField As String, ByVal sFileName As String, ByVal bContent() As Byte) As String
        Dim oForm As New MultipartFormDataContent
        For Each kv In FormFields(oFields)
            oForm.Add(New StringContent(kv.Value), kv.Key)
        Next
        Dim oFile As New ByteArrayContent(bContent)
        ' As a browser sends a file of a type it does not know.
        oFile.Headers.ContentType = New Headers.MediaTypeHeaderValue("application/octet-stream")
        oForm.Add(oFile, sFileField, sFileName)
        Return Take(oClient.PostAsync(sBase & Url, oForm).Result)
    End Function

    ''' <summary>The last page's hidden, text and password inputs, changed by oFields.</summary>
    Private Function FormFields(ByVal oFields As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim oForm As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim sName = Attr(m.Value, "name")
            Dim sType = Attr(m.Value, "type")
            If sName IsNot Nothing AndAlso (sType = "hidden" OrElse sType = "text" OrElse sType = "password") Then
                oForm(sName) = WebUtility.HtmlDecode(If(Attr(m.Value, "value"), ""))
            End If
        Next
        For Each kv In oFields
            oForm(kv.Key) = kv.Value
        Next
        Return oForm
    End Function

    ''' <summary>The value of an element's attribute, found by the element's id.</summary>
    Public Function ValueOf(ByVal sId As String, Optional ByVal sAttribute As String = "value") As String
        Dim m = Regex.Match(Html, "<[^>]*id=""" & Regex.Escape(sId) & """[^>]*>")
        Return If(m.Success, WebUtility.HtmlDecode(If(Attr(m.Value, sAttribute), "")), Nothing)
    End Function

    ''' <summary>The text inside an element, found by its id.</summary>
    Public Function TextOf(ByVal sId As String) As String
        Dim m = Regex.Match(Html, "id=""" & Regex.Escape(sId) & """[^>]*>([^<]*)<")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    Private Shared Function Attr(ByVal sTag As String, ByVal sName As String) As String
        Dim m = Regex.Match(sTag, "\s" & sName & "=""([^""]*)""")
        Return If(m.Success, m.Groups(1).Value, Nothing)
    End Function

    Private Function Take(ByVal oResponse As HttpResponseMessage) As String
        Status = oResponse.StatusCode
        Location = oResponse.Headers.Location?.ToString()
        Html = oResponse.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    ''' <summary>Logs in through the login page as a seeded user.</summary>
    Public Sub Login(ByVal sName As String, Optional ByVal sPassword As String = "Bpams@123")
        [Get]("")
        Url = "Default.aspx"
        PostBack(New Dictionary(Of String, String) From {
            {"Login1$txtLogin", sName}, {"Login1$txtPasswd", sPassword},
            {"Login1$ImageButton1.x", "4"}, {"Login1$ImageButton1.y", "4"}})
    End Sub
End Class

''' <summary>The answers of the TreeGrid services, as the grid reads them.</summary>
Public Module ServiceAnswer
    ''' <summary>The grid XML a service returns inside its ASMX wrapper.</summary>
    Public Function GridXml(ByVal sResponse As String) As String
        Return WebUtility.HtmlDecode(Regex.Replace(sResponse, "<\?xml[^>]*>|<[^>]*xmlns[^>]*>|</\w+>\s*$", ""))
    End Function

    ''' <summary>The rows (I elements) of a TreeGrid service answer, attribute by attribute.</summary>
    Public Function GridRows(ByVal sAnswer As String) As List(Of Dictionary(Of String, String))
        Dim oRows As New List(Of Dictionary(Of String, String))
        For Each m As Match In Regex.Matches(GridXml(sAnswer), "<I\s([^>]*)/>")
            Dim oRow As New Dictionary(Of String, String)
            For Each a As Match In Regex.Matches(m.Groups(1).Value, "(\w+)=""([^""]*)""")
                oRow(a.Groups(1).Value) = WebUtility.HtmlDecode(a.Groups(2).Value)
            Next
            oRows.Add(oRow)
        Next
        Return oRows
    End Function
End Module
