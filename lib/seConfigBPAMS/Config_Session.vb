Imports System.IO
Imports System.Web
Imports System.Web.Hosting
Imports System.Xml.XPath

Namespace seConfigBPAMS
    ''' <summary>
    ''' The session and settings of the pages: session values by key, the organisation's settings
    ''' (ConfigParameters.xml in its config folder), the application settings and the site's paths.
    ''' </summary>
    Public Class Config_Session
        Inherits Config_SessionBase

        Public Enum enAppType
            BPAMS = 1
        End Enum

        ''' <summary>
        ''' Session keys. The pages name one value by several keys (the login writes the designation
        ''' as ConsoleID, the pages read it as DesigId, DESIGNATIONID, iDesignationID...); such keys
        ''' share one number, so they read and write the same session value.
        ''' </summary>
        Public Enum enConfigKeys
            UserInfo = 1
            SS_LoginUserID = UserInfo
            UserTypeAndID = UserInfo
            UserType = 2
            SS_Login_UserType = UserType
            mnUserType = UserType
            UserClass = UserType
            UserId = 3
            SS_ExpertID = UserId
            SS_EmployeeID = UserId
            iUserId = UserId
            nUserId = UserId
            VUserID = UserId
            LoggedInUserID = UserId
            seUserID = UserId
            AS_PSN_ID = UserId
            PersonId = UserId
            ExpertID = UserId
            nUserPersonid = UserId
            AbsPersonID = UserId
            NUUserID = UserId
            User_Id = UserId
            iUserMasterId = UserId
            Login_ExpertID = UserId
            LOGIN_ARCHITECT_ID = UserId
            CURRENTUSER = UserId
            AZURE_USER_ID = UserId
            LoginID = UserId
            LoggedInEmployee = UserId
            RoleID = 4
            SS_RoleID = RoleID
            iRoleId = RoleID
            OfficeID = 5
            SS_POSTID = OfficeID
            LoggedOfficeID = OfficeID
            OfficeInContext = OfficeID
            AS_POI_ID = OfficeID
            LocationId = OfficeID
            OrgID = 6
            SS_ORGID = OrgID
            Org_ID = OrgID
            iOrgID = OrgID
            intOrgId = OrgID
            mnOrgId = OrgID
            LoggedInOrgId = OrgID
            SelectedOrgId = OrgID
            BPAMS_ORGANIZATION_ID = OrgID
            LoggedInAuthorityId = UserId ' the author of a note-sheet remark (ViewNoteSheet), an ExpertID
            OwnerOrgUnitID = OrgID
            COMPANY_ID = OrgID
            OrgShortName = 7
            SS_ORGNAME = OrgShortName
            ORGShortNm = OrgShortName
            OrganisationShortName = OrgShortName
            OrganizationShortName = OrgShortName
            SessionOrgShortName = OrgShortName
            ORG_Short_Name = OrgShortName
            OrgCode = OrgShortName
            AuthorityCode = OrgShortName
            ORGKey = OrgShortName
            MC = OrgShortName
            ProjectCode = OrgShortName
            LOGIN_PROJECT_SHORTNAME = OrgShortName
            ClientName = OrgShortName
            CityCorp = OrgShortName
            ORGFullNm = 8
            OrgName = ORGFullNm
            Org_Name = ORGFullNm
            Organization = ORGFullNm
            UserName = 9
            SS_USERNAME = UserName
            ApplicantUserName = RoleID
            ConsoleID = 10
            SS_DESIGNATIONID = ConsoleID
            DesignationId = ConsoleID
            DesigId = ConsoleID
            Designation = ConsoleID
            DesignationCode = ConsoleID
            iDesignationID = ConsoleID
            lDesignationID = ConsoleID
            nUserDesigId = ConsoleID
            DesgID = ConsoleID
            UserDesignationId = ConsoleID
            CurrentDesignationID = ConsoleID
            BPAMS_CURRENT_DESIG_ID = ConsoleID
            lstDesignationId = ConsoleID
            iLoginDesignationId = ConsoleID
            LOGIN_DESIG = ConsoleID
            SessionType = ConsoleID
            LoginRole = ConsoleID
            Role = ConsoleID
            BP_Type = ConsoleID
            DepartmentId = 11
            SS_DEPARTMENTID = DepartmentId
            iDepartmentID = DepartmentId
            DeptID = DepartmentId
            DeapertmentID = DepartmentId
            Department = DepartmentId
            DEPARTMENTCODE = DepartmentId
            nUserDepartmentId = DepartmentId
            enDepartmentID = UserId ' the author the note-sheet editors save (B_ScrutinyRemarks.AuthorityId)
            OfficeName = 12
            SS_POSTDESGIN = OfficeName
            Url = 13
            SS_Login_HomePage = Url
            DefaultApp = Url
            LoginIdent = 14
            SS_LoginName = LoginIdent
            LoginName = LoginIdent
            LoginNm = LoginIdent
            PostID = 15
            lPostID = PostID
            AS_PST_ID = PostID
            CurrentPostID = PostID
            SS_PostGroupID = PostID
            PROPOSALID = 16
            nProposalId = PROPOSALID
            CurrentProposalId = PROPOSALID
            piProposalId = PROPOSALID
            HidPrjId = PROPOSALID
            iObject_ID = PROPOSALID
            ProposalKey = PROPOSALID
            SessionID = UserId
            iSessionID = SessionID
            AppSessionID = SessionID
            ADTPID = 100
            ApprovedDocumentID = 101
            AppTypeID = UserId
            AssignedID = ConsoleID
            BPAMSID = 104
            BPMode = 105
            ConfigId = 106
            CurrentActivityID = 107
            DBNAME = 108
            ddo = 109
            DesignationName = 110
            DYCEID = 111
            ExpertOnSession = UserID
            GroupID = ConsoleID
            HasEmpCode = 114
            iAuthenticateFlag = 115
            LicenceType = 116
            LOGIN_CURRENT_BCPNO = 117
            LOGIN_LOCATION_SHORTNAME = 118
            NameID = UserID
            ParentOfficeID = 120
            Path_CustomerSpecific_Challan_ReceiptMode = 121
            PersonCodeValidFor = UserID ' the person whose registered machines the operator's code is checked against (MachineRegistration saves NameID)
            PortalOrgName = 123
            PortalToMonitoring = 124
            Profileid = UserID
            Project = 126
            ProjectName = 127
            sAppObjValue = 128
            SearchType = 129
            SessionDP = 130
            seUserCategoryID = 131
            SS_YEAR = 132
            SS_ZONE_ID = 133
            TownPlanningSectionName = 134
            USER_SEC_SECID = UserId ' the login's person, whose site visits ScheduleList lists
            YearInContext = 136
        End Enum

        ''' <summary>A session value by key; Nothing when it was never set.</summary>
#Disable Warning BC40012 ' its accessor get_SessionValue is also written out in Config_SessionBase, which the pages call
        Public Shared Property SessionValue(ByVal key As enConfigKeys) As Object
            Get
                If HttpContext.Current Is Nothing OrElse HttpContext.Current.Session Is Nothing Then Return Nothing
                Return HttpContext.Current.Session("seConfig" & CInt(key))
            End Get
            Set(ByVal value As Object)
                HttpContext.Current.Session("seConfig" & CInt(key)) = value
            End Set
        End Property
#Enable Warning BC40012

        Public Shared Function GetSessionValue(ByVal key As enConfigKeys) As Object
            Return SessionValue(key)
        End Function

        ''' <summary>Starts a session: the organisation of the site until a login sets the user's.</summary>
        Public Shared Sub Initialize(ByVal appType As enAppType)
            If SessionValue(enConfigKeys.OrgShortName) Is Nothing Then
                SessionValue(enConfigKeys.OrgShortName) = GetConfigAPPValue("OrgShortName")
            End If
        End Sub

        ''' <summary>An appSettings value of Web.config.</summary>
        Public Shared Function GetConfigAPPValue(ByVal psKey As String) As String
            Return System.Configuration.ConfigurationManager.AppSettings(psKey)
        End Function

        ''' <summary>
        ''' A setting of the organisation: the value of &lt;add key=.. value=..&gt; under &lt;summary&gt; in
        ''' ConfigParameters.xml; "" when the file or the key is missing.
        ''' </summary>
        Public Shared Function GetConfigValue(ByVal psKey As String) As String
            Dim sPath As String = ORGConfigPhysicalPath() & "/" & GetConfigAPPValue("OrgShortName") & "/ConfigParameters.xml"
            If Not File.Exists(sPath) Then Return ""
            Dim nav As XPathNavigator = New XPathDocument(sPath).CreateNavigator()
            For Each oNode As XPathNavigator In nav.Select("summary/add")
                If oNode.GetAttribute("key", "") = psKey Then Return oNode.GetAttribute("value", "")
            Next
            Return ""
        End Function

        ''' <summary>The folder of the organisations' config XML files.</summary>
        Public Shared Function ORGConfigPhysicalPath() As String
            Return HostingEnvironment.MapPath("~/BPAMSClient/seConfigFiles/ConfigXML")
        End Function

        ''' <summary>URL of the images folder, ending with "/".</summary>
        Public Shared Function ImagePath() As String
            Return VirtualPathUtility.ToAbsolute("~/images/")
        End Function

        Public Shared Function ImagePhysicalPath() As String
            Return HostingEnvironment.MapPath("~/images")
        End Function

        ''' <summary>
        ''' Root folder of the uploaded files (UploadedFiles in the data folder), ending with a
        ''' separator: the pages append both "Proposal\..." and "\Proposal\..." to it.
        ''' </summary>
        Public Shared Function UploadedFilePhysicalPath() As String
            Return Path.Combine(RALNETEC.DataAccess.Db.DataFolder(), "UploadedFiles") & "/"
        End Function

        ''' <summary>URL of the uploaded files' root.</summary>
        Public Shared ReadOnly Property UploadedFilePAth() As String
            Get
                Return VirtualPathUtility.ToAbsolute("~/UploadedFiles")
            End Get
        End Property

        ''' <summary>The connection name the data classes take.</summary>
        Public Shared ReadOnly Property DataSource() As String
            Get
                Return "DataSource"
            End Get
        End Property

        ''' <summary>
        ''' The kind of applicant chosen in the applicant-type lists: the numbers of
        ''' RALNETEC.BPAMS.clsEnums.enConsultantType (the lists' values) and of an Expert's
        ''' SubClassID (Person.PersonType). UC_Applicant picks one from the person's designation
        ''' (ArchitectID, LicenseEngineer, StructuralEngineer, SupervisorID... settings).
        ''' </summary>
        Public Enum enApplicantType
            Architect = 6
            LicenseEngineer = 7
            StructuralEngineer = 8
            SupervisorI = 9
            SupervisorII = 10
            SupervisorIII = 11
            TownPlanner = 12
            LandscapeArchitect = 13
            Urban_Designer = 14
            Developer = 15
            Firm = 16
        End Enum

        ''' <summary>The user's access rights: the "access" value of the request (the console links carry it, "?access=" after login), else "".</summary>
        Public Shared ReadOnly Property AccessRights As String
            Get
                If HttpContext.Current Is Nothing Then Return ""
                Return If(HttpContext.Current.Request.QueryString("access"), "")
            End Get
        End Property

        ''' <summary>The second argument of VMsgDocument.GetDocumentById that loads a document with its attachments.</summary>
        Public Shared ReadOnly Property Msg_Attachments As Integer
            Get
                Return 1
            End Get
        End Property

        ''' <summary>The URL of the site's root without a trailing "/", such as "http://127.0.0.1:8080" (plus the application path).</summary>
        Public Shared ReadOnly Property ServerPath As String
            Get
                Dim oRequest As HttpRequest = HttpContext.Current.Request
                Return (oRequest.Url.GetLeftPart(UriPartial.Authority) & oRequest.ApplicationPath).TrimEnd("/"c)
            End Get
        End Property

        ''' <summary>The separator of the lists the pages keep in hidden fields (file names, paths, IDs).</summary>
        Public Shared ReadOnly Property strdelim As String
            Get
                Return "$$$"
            End Get
        End Property

        ''' <summary>True when the organisation's setting EDCRZoneApplied is 1, yes or true.</summary>
        Public Shared Function EDCRZoneApplied() As Boolean
            Dim sValue As String = Trim(GetConfigValue("EDCRZoneApplied")).ToLowerInvariant()
            Return sValue = "1" OrElse sValue = "yes" OrElse sValue = "true"
        End Function

    End Class

    ''' <summary>
    ''' Holds get_SessionValue, which some pages call by the name of SessionValue's accessor;
    ''' a class cannot declare both, so it sits in Config_Session's base class.
    ''' </summary>
    Public Class Config_SessionBase
        ''' <summary>The same as Config_Session.SessionValue(key).</summary>
        Public Shared Function get_SessionValue(ByVal key As Config_Session.enConfigKeys) As Object
            Return Config_Session.SessionValue(key)
        End Function
    End Class
End Namespace
