' Prepares per-project folders under the uploaded-files root, turns status codes into display
' strings, and loads a signed-in user's details into the session. CreateFolderPath and
' CheckFolderPath both append a relative folder to Config_Session.UploadedFilePhysicalPath. They
' seed it with Data.XML, an Images folder and a Report folder holding a logo, all copied from the
' Proposal template folder. CreateFolderPath also moves an uploaded temp file in and adds a
' Drawings folder. getStatusLegends turns a state and drawing status into an "image$$text" pair.
' Login fills the session with user, role, office and organisation keys, and the folder methods
' read the Organization key it stores when naming the logo.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security
Imports System.Configuration
Imports System.Web
Imports System.Web.HttpServerUtility
Imports System.IO
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.Control
Imports System.Web.Security
Imports Telerik.WebControls
Imports seConfigBPAMS
Partial Public Class BPAMSCommon

    ''' <summary>
    ''' Builds the target folder from the uploaded-files root plus sFilePath and moves the temp
    ''' upload into it. When CreateCompleteDirectory is True, it also adds Data.xml, Images, Report
    ''' with its logo, and Drawings. sFilePath and sTempFilePath are both relative to the same root
    ''' and are appended to it directly, so their separators must fit the root's ending.
    ''' </summary>
    Public Shared Sub CreateFolderPath(ByVal sFilePath As String, ByVal sTempFilePath As String, Optional ByVal CreateCompleteDirectory As Boolean = True)
        Try
            Dim sExistingfilePath As String = Config_Session.UploadedFilePhysicalPath()
            ' From here on, sFilePath holds the absolute folder, and every later step builds on
            ' it.
            sFilePath = sExistingfilePath & sFilePath
            Dim dt As New DataTable
            Dim arr As New ArrayList
            ' File.Exists is False for a directory path, so CreateDirectory runs on each call.
            ' Creating a directory that already exists does nothing, so repeat calls are harmless.
            If Not File.Exists(sFilePath) Then
                Directory.CreateDirectory(sFilePath)
            End If
            If Directory.Exists(sFilePath) Then
                Dim myFiles() As String = Directory.GetDirectories((sFilePath))
                Dim myFilesarr() As String = Directory.GetFiles((sFilePath))

                ' Moves the uploaded temp file into the target folder under its own file name,
                ' e.g. "Temp\a.dwg" lands as "<folder>\a.dwg". Another file of that name already
                ' there is replaced; a file already in its place (saved before) stays. If the
                ' move throws, the outer Catch then skips every folder step below as well.
                Dim sSourceFilePath As String = Config_Session.UploadedFilePhysicalPath & sTempFilePath
                Dim sTargetFilePath As String = sFilePath & "\" & System.IO.Path.GetFileName(sTempFilePath)
                ' Both paths are reduced to single backslashes and compared without regard to
                ' case. The target is deleted only when it is a different file from the source. If
                ' source and target are the same file, nothing is deleted before the move.
                If File.Exists(sSourceFilePath) AndAlso File.Exists(sTargetFilePath) AndAlso String.Compare(sSourceFilePath.Replace("/", "\").Replace("\\", "\"), sTargetFilePath.Replace("/", "\").Replace("\\", "\"), True) <> 0 Then
                    File.Delete(sTargetFilePath)
                End If
                File.Move(sSourceFilePath, sTargetFilePath)
            End If

            ' Each sub-step below has its own empty Catch, so one failure, such as an existing
            ' Data.xml, does not stop the later folders from being created.
            If CreateCompleteDirectory Then
                Try
                    ' sFilePath is a directory by now, so File.Exists is False and this block runs
                    ' on each call. File.Copy does not overwrite, so a Data.xml already present
                    ' makes the copy throw, and the error is swallowed.
                    If Not System.IO.File.Exists(sFilePath) Then
                        System.IO.Directory.CreateDirectory(sFilePath)
                        System.IO.File.Copy(sExistingfilePath & "Proposal\Data.XML", sFilePath & "\Data.xml")
                    End If
                Catch ex As Exception

                End Try

                Dim imgPath As String = sFilePath & "\Images"
                Try
                    If Not System.IO.File.Exists(imgPath) Then
                        System.IO.Directory.CreateDirectory(imgPath)
                    End If
                Catch ex As Exception

                End Try

                ' RptFilePath is only a base; the logo name is appended to both the template
                ' source and this target below.
                Dim RptFilePath As String = sFilePath & "\Report"

                Dim ReportsImagepath As String = ""
                ' A configured ReportLogoName wins. Otherwise the name comes from the session
                ' organisation, e.g. Organization "ABC" gives "\logo_ABC.jpg". Both forms start
                ' with a backslash because they are appended straight after a folder path.
                If Config_Session.GetConfigValue("ReportLogoName") <> String.Empty Then
                    ReportsImagepath = "\" & Config_Session.GetConfigValue("ReportLogoName")
                Else
                    ReportsImagepath = "\logo_" & Config_Session.SessionValue(Config_Session.enConfigKeys.Organization) & ".jpg"
                End If
                'Creates report Images folder
                Try
                    If Not System.IO.File.Exists(RptFilePath) Then
                        System.IO.Directory.CreateDirectory(RptFilePath)
                        ' The logo is copied only in the same step that creates the Report folder.
                        ' If the template logo is missing, the Report folder still exists but
                        ' stays empty.
                        System.IO.File.Copy(sExistingfilePath & "Proposal" & ReportsImagepath, RptFilePath & ReportsImagepath)
                    End If
                Catch ex As Exception

                End Try

                'Creates Drawings folder
                Try
                    ' Windows accepts "/" as a separator, so "<folder>/Drawings" resolves like
                    ' "<folder>\Drawings". sFilePath is reassigned here, but nothing reads it
                    ' afterwards.
                    sFilePath = sFilePath + "/Drawings"
                    If Not System.IO.File.Exists(sFilePath) Then
                        System.IO.Directory.CreateDirectory(sFilePath)
                    End If
                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Makes sure a project folder has Data.XML, Images and Report with the organisation logo,
    ''' without touching any upload. sFolderPath is appended directly to the uploaded-files root.
    ''' The three parts run in separate Try blocks, so a failure in one does not skip the others.
    ''' </summary>
    Public Shared Sub CheckFolderPath(ByVal sFolderPath As String)
        Dim sExistingfilePath As String = Config_Session.UploadedFilePhysicalPath()
        ' Reading the session and the root path happens outside any Try, so an error here reaches
        ' the caller, unlike the folder steps below.
        Dim orgName As String = Config_Session.SessionValue(Config_Session.enConfigKeys.Organization)
        Dim sFilePath As String
        Try
            sFilePath = sExistingfilePath + sFolderPath
            If Not System.IO.Directory.Exists(sFilePath) Then
                System.IO.Directory.CreateDirectory(sFilePath)
            End If

            ' Data.XML is copied from the Proposal template only when missing, so an existing
            ' project file is never replaced.
            If Not System.IO.File.Exists(sFilePath & "\Data.XML") Then
                System.IO.File.Copy(sExistingfilePath & "Proposal\Data.XML", sFilePath & "\Data.XML")
            End If

        Catch ex As Exception

        End Try

        'This part is used to create Images folder in Projectid folder during initiation
        Dim imgPath As String
        imgPath = sFolderPath & "\Images"
        Try
            imgPath = sExistingfilePath & imgPath
            If Not System.IO.Directory.Exists(imgPath) Then
                System.IO.Directory.CreateDirectory(imgPath)
            End If
        Catch ex As Exception

        End Try

        'This part is used to create Report folder in Projectid folder during initiation
        Dim RptFilePath As String
        RptFilePath = sFolderPath & "\Report"
        Try
            RptFilePath = sExistingfilePath & RptFilePath
            If Not System.IO.Directory.Exists(RptFilePath) Then
                System.IO.Directory.CreateDirectory(RptFilePath)
            End If
            ' The logo copy is attempted on every call. When the file is already in Report,
            ' File.Copy throws because it does not overwrite, and the empty Catch keeps the
            ' existing logo.
            System.IO.File.Copy(sExistingfilePath & "Proposal\logo_" & orgName & ".jpg", RptFilePath & "\logo_" & orgName & ".jpg")
        Catch ex As Exception

        End Try



    End Sub

    ''' <summary>
    ''' Returns "&lt;image path&gt;$$&lt;label&gt;" for a state code iState and, for state "50", a
    ''' drawing status. Callers split the result on "$$". Example: iState "50" with sDrawingStatus
    ''' "4" gives "..\..\BPAMS.Common\images\icons\status\scrutinydone.gif$$Scrutiny Done". An
    ''' iState outside the listed cases leaves both parts Nothing, which + treats as empty strings,
    ''' so the result is just "$$".
    ''' </summary>
    Shared Function getStatusLegends(ByVal iState As String, ByVal sDrawingStatus As String, Optional ByVal sConvert As String = "")
        Try
            Dim statusimage As String
            Dim statustext As String
            Select Case iState
                ' States "0", "1" and "255" all show the same in-process icon.
                Case "0", "1", "255"
                    statusimage = "..\..\BPAMS.Common\images\icons\review.gif"
                    statustext = "InProcess"
                Case "50"
                    Select Case sDrawingStatus
                        Case "1"
                            statusimage = "..\..\BPAMS.Common\images\icons\status\ConversionPending.gif"
                            statustext = "Conversion Pending"
                        Case "2"
                            statusimage = "..\..\BPAMS.Common\images\icons\status\ConversionDone.gif"
                            statustext = "Scrutiny Pending"
                        Case "4"
                            statusimage = "..\..\BPAMS.Common\images\icons\status\scrutinydone.gif"
                            statustext = "Scrutiny Done"

                        Case "5"
                            statusimage = "..\..\BPAMS.Common\images\icons\status\passinRule.GIF"
                            statustext = "Drawing Pass in Rules"

                        Case "7"
                            statusimage = "..\..\BPAMS.Common\images\icons\status\PrintingPending.GIF"
                            statustext = "Printing Pending"
                        Case "8"
                            statusimage = "..\..\BPAMS.Common\images\icons\status\PrintApprove.gif"
                            statustext = "Printing Done"
                        Case Else
                            ' sDrawingStatus may hold several codes, so this tests substrings in a
                            ' fixed order, and the first match wins. For example, "58" contains
                            ' "8" and reads "Drawing Pass in Rules" before "5" is checked. "13"
                            ' matches "3" and reads "Drawing Not in Format". A Nothing status
                            ' makes Contains throw, and the Catch then returns Nothing.
                            If sDrawingStatus.Contains("8") Then
                                statusimage = "..\..\BPAMS.Common\images\icons\status\passinRule.GIF"
                                statustext = "Drawing Pass in Rules"
                            ElseIf sDrawingStatus.Contains("7") Then
                                statusimage = "..\..\BPAMS.Common\images\icons\status\PrintingPending.GIF"
                                statustext = "Printing Pending"
                            ElseIf sDrawingStatus.Contains("5") Then
                                statusimage = "..\..\BPAMS.Common\images\icons\status\PrintApprove.gif"
                                statustext = "Printing Done"
                            ElseIf sDrawingStatus.Contains("3") Then
                                statusimage = "..\..\BPAMS.Common\images\icons\status\reject.gif"
                                statustext = "Drawing Not in Format"
                            ElseIf sDrawingStatus.Contains("9") Then
                                statusimage = "..\..\BPAMS.Common\images\icons\status\reject.gif"
                                statustext = "Conversion cannot be done"
                            ElseIf sDrawingStatus.Contains("10") Then
                                statusimage = "..\..\BPAMS.Common\images\icons\status\reject.gif"
                                statustext = "Scrutiny cannot be done"
                            ElseIf sDrawingStatus.Contains("12") Then
                                statusimage = "..\..\BPAMS.Common\images\icons\status\reject.gif"
                                statustext = "Drawing Failed in Rules"
                            Else
                                statusimage = "..\..\BPAMS.Common\images\icons\review.gif"
                                statustext = "InProcess"
                            End If
                    End Select
                Case "2"
                    statusimage = "..\..\BPAMS.Common\images\icons\hold.gif"
                    statustext = "Rejected"
                Case "3"
                    statusimage = "..\..\BPAMS.Common\images\icons\completed.gif"
                    statustext = "Approved"
            End Select
            Return statusimage + "$$" + statustext
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Checks the credentials through CoServer.CoLogin and, on success, fills the session for the
    ''' user type found. Returns False when CoLogin reports an error in VErr. If any step throws,
    ''' the Catch leaves the implicit return value at its default, so the caller also gets False.
    ''' Unlike the other members, this is an instance method.
    ''' </summary>
    Public Function Login(ByVal sLoginName As String, ByVal sPwd As String, Optional ByVal objpage As Page = Nothing) As Boolean
        Try

            Dim dt As DataTable = New DataTable
            'get the uid of person

            Dim oLogin As CoServer.CoLogin
            oLogin = New CoServer.CoLogin
            oLogin.LoginName = Trim(sLoginName)
            ' The untrimmed login name is stored in the session before the check, so it is set
            ' even when the login fails. The login-detail record below reads this value.
            Config_Session.SessionValue(Config_Session.enConfigKeys.LoginName) = sLoginName
            oLogin.Password = Trim(sPwd)
            dt = oLogin.Login

            If Not oLogin.VErr Is Nothing Then
                Login = False
                Exit Function
            End If
            'User type and user id to be stored as a value separated by comma
            Config_Session.SessionValue(Config_Session.enConfigKeys.UserTypeAndID) = dt.Rows(0).Item(0) & "," & dt.Rows(0).Item(1)


            'set the session for user and org id
            If dt.Rows(0).Item(0) = BPAMSUserTypes.Contractor Then
                ' Item(2) is the agency type. When it is DBNull, no contractor or expert keys are
                ' set, but YearInContext and the login record still follow.
                If Not IsDBNull(dt.Rows(0).Item(2)) Then
                    If dt.Rows(0).Item(2) = BPAMSAgencyTypes.Organisation Then

                        Dim oContractor As HRMS.PersonContractor = New HRMS.PersonContractor
                        Dim oLocation As New CoServer.VRecordLocation

                        ' The login user id is kept in its own variable because dt is replaced by
                        ' the console lookup just below.
                        Dim oLoginUserID As Object = dt.Rows(0).Item(1)
                        oContractor = oContractor.GetContractorByID(oLoginUserID)
                        Dim oRole As New CoServer.Role
                        If Not oContractor Is Nothing Then
                            ' GetConsoleInfo replaces dt, so from here dt.Rows(0) is the console
                            ' row, not the login row; Item(10) and Item(15) below are
                            ' read from it. If the contractor is not found, dt still holds the
                            ' login row.
                            dt = oRole.GetConsoleInfo(oContractor.RoleID, "ConsoleID", True)
                        End If
                        oRole.Dispose()
                        If Not dt Is Nothing Then


                            Config_Session.SessionValue(Config_Session.enConfigKeys.UserType) = BPAMSUserTypes.Contractor
                            ' UserId and PersonID both take Item(1) of the login row, saved
                            ' before dt was replaced.
                            Config_Session.SessionValue(Config_Session.enConfigKeys.UserId) = oLoginUserID
                            Config_Session.SessionValue(Config_Session.enConfigKeys.PersonID) = oLoginUserID
                            ' These reads assume oContractor was found. When it is Nothing, dt is
                            ' not Nothing either, so this line throws and Login returns False.
                            Config_Session.SessionValue(Config_Session.enConfigKeys.RoleID) = oContractor.RoleID
                            Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID) = oContractor.OfficeID
                            Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId) = oContractor.OrgId
                            Dim oOrg As New CoServer.Organisation
                            'instantiating and setting the org short name in the sessions object

                            oOrg = oOrg.GetOrganisationByID(oContractor.OrgId)
                            Config_Session.SessionValue(Config_Session.enConfigKeys.Organization) = oOrg.OrgShortNm

                            oOrg = Nothing

                            Config_Session.SessionValue(Config_Session.enConfigKeys.UserName) = oContractor.Name

                            ' The office id is read back from the session, so OfficeID must be
                            ' stored before this lookup.
                            oLocation.GetLocationById(Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID), "DataSource")

                            Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeInContext) = oLocation.LocationName
                            'to check whether the page is a form
                            If Microsoft.VisualBasic.Right(dt.Rows(0).Item(10), 4) = "aspx" Then
                                Config_Session.SessionValue(Config_Session.enConfigKeys.DefaultApp) = dt.Rows(0).Item(10) & "?access=" & dt.Rows(0).Item(15)
                            Else
                                Config_Session.SessionValue(Config_Session.enConfigKeys.DefaultApp) = dt.Rows(0).Item(10) & "&access=" & dt.Rows(0).Item(15)
                            End If
                        End If
                    Else
                        Dim oExpert As HRMS.Expert = New HRMS.Expert
                        Dim oLocation As New CoServer.VRecordLocation

                        ' Any agency type other than Organisation is loaded as an expert, using
                        ' the login row's Item(1). UserType is still stored as Contractor.
                        oExpert = oExpert.GetExpertByID(dt.Rows(0).Item(1), "DataSource")

                        Dim oRole As New CoServer.Role
                        If Not oExpert Is Nothing Then
                            dt = oRole.GetConsoleInfo(oExpert.RoleID, "ConsoleID", True)
                        End If
                        oRole.Dispose()
                        If Not dt Is Nothing Then

                            Config_Session.SessionValue(Config_Session.enConfigKeys.UserType) = BPAMSUserTypes.Contractor
                            Config_Session.SessionValue(Config_Session.enConfigKeys.UserId) = oExpert.ExpertID

                            Config_Session.SessionValue(Config_Session.enConfigKeys.PersonID) = oExpert.ExpertID


                            Config_Session.SessionValue(Config_Session.enConfigKeys.RoleID) = oExpert.RoleID
                            Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID) = oExpert.OfficeID

                            Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId) = oExpert.OrgId

                            Config_Session.SessionValue(Config_Session.enConfigKeys.PostID) = oExpert.PostID
                            Config_Session.SessionValue(Config_Session.enConfigKeys.DesgID) = oExpert.DesignationID




                            ' The expert's own department is the default. It is replaced by the
                            ' service-details department only when that value is greater than
                            ' zero.
                            Config_Session.SessionValue(Config_Session.enConfigKeys.Department) = oExpert.DepartmentID
                            Dim oExpService As New HRMS.Exp_ServiceDetails
                            oExpService = oExpService.GetExpertServiceDetailsById(oExpert.ExpertID, 0)
                            If Not oExpService Is Nothing Then
                                If oExpService.DepartmentId > 0 Then
                                    Config_Session.SessionValue(Config_Session.enConfigKeys.Department) = oExpService.DepartmentId
                                End If

                            End If
                            Dim oOrg As New CoServer.Organisation
                            'instantiating and setting the org short name in the sessions object

                            oOrg = oOrg.GetOrganisationByID(oExpert.OrgId)
                            Config_Session.SessionValue(Config_Session.enConfigKeys.Organization) = oOrg.OrgShortNm

                            oOrg = Nothing

                            Config_Session.SessionValue(Config_Session.enConfigKeys.UserName) = oExpert.Name

                            oLocation.GetLocationById(Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID), "DataSource")

                            Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeInContext) = oLocation.LocationName
                            ' CityCorp takes the parent of the office location looked up just
                            ' above.
                            Config_Session.SessionValue(Config_Session.enConfigKeys.CityCorp) = oLocation.ParentLocationID
                            'to check whether the page is a form
                            If Microsoft.VisualBasic.Right(dt.Rows(0).Item(10), 4) = "aspx" Then
                                Config_Session.SessionValue(Config_Session.enConfigKeys.DefaultApp) = dt.Rows(0).Item(10) & "?access=" & dt.Rows(0).Item(15)
                            Else
                                Config_Session.SessionValue(Config_Session.enConfigKeys.DefaultApp) = dt.Rows(0).Item(10) & "&access=" & dt.Rows(0).Item(15)
                            End If

                        End If
                    End If
                End If

            ElseIf dt.Rows(0).Item(0) = BPAMSUserTypes.OtherDeptUser Then
                ' Other-department users get a fixed start page and fixed session values: user and
                ' person 1, office "-1" and designation 0. Their organisation comes from the login
                ' row's "id" column.
                Config_Session.SessionValue(Config_Session.enConfigKeys.DefaultApp) = "master/holiday/listHoliday.aspx?access=31"
                Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId) = dt.Rows(0).Item("id")

                Dim oOrg As New CoServer.Organisation
                'instantiating and setting the org short name in the sessions object

                oOrg = oOrg.GetOrganisationByID(Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId))

                Config_Session.SessionValue(Config_Session.enConfigKeys.Organization) = oOrg.OrgShortNm
                oOrg = Nothing

                Config_Session.SessionValue(Config_Session.enConfigKeys.UserType) = BPAMSUserTypes.OtherDeptUser
                Config_Session.SessionValue(Config_Session.enConfigKeys.UserId) = 1
                Config_Session.SessionValue(Config_Session.enConfigKeys.PersonID) = 1
                Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID) = "-1"

                Config_Session.SessionValue(Config_Session.enConfigKeys.DesgID) = 0
            End If
            ' Every successful path, including a contractor whose agency type is DBNull, sets the
            ' current calendar year as the year in context.
            Config_Session.SessionValue(Config_Session.enConfigKeys.YearInContext) = System.DateTime.Today.Year

            ' The login record has its own Try, so a failure here never changes the True result.
            Try
                'Code for adding Log in details.
                If Not objpage Is Nothing Then
                    Dim ologindetails As New HRMS.Person_LoginDetails
                    With ologindetails
                        .IPaddress = objpage.Request.Params("REMOTE_ADDR")
                        Dim strIPAddress As String
                        Try
                            strIPAddress = System.Net.Dns.GetHostByAddress(objpage.Request.Params("REMOTE_ADDR").ToString()).HostName
                            .IPaddress &= " , " & strIPAddress

                        Catch ex As Exception

                        End Try
                        ' OrgID, PersonID and LoginName come from the session values set above.
                        ' They are therefore whatever the matching branch stored, or earlier
                        ' session contents when no branch set them.
                        .OrgID = Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId)
                        .PersonID = Config_Session.SessionValue(Config_Session.enConfigKeys.UserId)
                        .LoginName = Config_Session.SessionValue(Config_Session.enConfigKeys.LoginName)
                        .LoginDate = Now
                        .Add()
                    End With
                End If
            Catch ex As Exception

            End Try
            Return True
        Catch ex As Exception

        End Try
    End Function


End Class
