Imports clsEnums = RALNETEC.BPAMS.clsEnums
Imports RALNETEC.BPAMS.clsEnums

Imports System.Data.SqlClient

Imports System.Drawing
Imports Telerik.Web.UI
Imports System.IO
Imports BPAMS.WF
Imports System.Xml
Imports RALNETEC.BPAMS
Imports CoServer
Imports CoUtility
Imports seConfigBPAMS
Imports seConfigBPAMS.Config_Session
Imports System.Web.UI
Imports System.Web.HttpContext
Imports System.Web.UI.MasterPage

Partial Public Class BPAMSCommon
#Region "Authentication "

    ''' <summary>
    ''' Logs a user in from an encrypted password. CoLogin.Login returns a row whose column 0 is the
    ''' user type, column 1 the id and column 2 the kind of local user, and the branches below copy
    ''' the matching person, role, organisation, post and home page into session keys that later
    ''' pages read. False comes back when Login sets VErr or any step throws, and session keys
    ''' written before the failure remain set.
    ''' </summary>
    Public Function LoginWithEncrption(ByVal sLoginName As String, ByVal sPwd As String, Optional ByVal objpage As Page = Nothing) As Boolean
        Dim objL As CoServer.CoLogin
        Dim dt As DataTable
        Dim sLoginLink As String
        Dim objEx As HRMS.Expert
        Dim oLoc As CoServer.VRecordLocation
        Dim objsec As CoUtility.Security
        Dim objorg As CoServer.Organisation
        Dim objRole As CoServer.Role
        'BPAMS
        Dim objPC As HRMS.PersonContractor
        Dim objExpservice As HRMS.Exp_ServiceDetails


        Try
            'Decrypt Password
            objsec = New CoUtility.Security
            dt = New DataTable
            objL = New CoServer.CoLogin
            objL.LoginName = Trim(sLoginName)
            ' SS_LoginName is stored before the credentials are checked, so it stays in the
            ' session after a failed login, and it is read back later for the login audit row.
            Config_Session.SessionValue(enConfigKeys.SS_LoginName) = sLoginName
            ' The name is trimmed, and the password is trimmed and decrypted before CoLogin checks
            ' it, so callers pass the encrypted text.
            objL.Password = objsec.Decrypt(Trim(sPwd))
            dt = objL.Login()
            If Not objL.VErr Is Nothing Then
                Return False
            Else
                ' SS_LoginUserID joins type and id with a comma, e.g. type 2 and id 57 give
                ' "2,57".
                Config_Session.SessionValue(enConfigKeys.SS_LoginUserID) = dt.Rows(0)(0) & "," & dt.Rows(0)(1)
                'check user type
                If dt.Rows(0)(0) = enUserType.MSWID Then
                    'local user
                    If Not IsDBNull(dt.Rows(0)(2)) Then
                        ' When column 2 is OTHER a contractor record is loaded, and any other
                        ' value loads an expert. A DBNull column 2 skips both, so only
                        ' LoginUserID, the year and the audit row are written, and True is still
                        ' returned.
                        If dt.Rows(0)(2) = enMSWUserType.OTHER Then
                            'Contractor
                            objPC = New HRMS.PersonContractor
                            oLoc = New CoServer.VRecordLocation
                            ' The contractor id is copied now because dt is replaced by the
                            ' console table a few lines down, after which dt.Rows(0)(1) no longer
                            ' holds the login id.
                            Dim oContractorID As Object = dt.Rows(0)(1)
                            objPC = objPC.GetContractorByID(dt.Rows(0)(1))
                            objRole = New CoServer.Role
                            If Not objPC Is Nothing Then
                                ' When no contractor is found, dt still holds the login table, so
                                ' the block below runs and reading objPC.RoleID throws; the outer
                                ' Catch then returns False.
                                dt = objRole.GetConsoleInfo(objPC.RoleID, "ConsoleID", True)
                            End If
                            objRole.Dispose()
                            If Not dt Is Nothing Then
                                Config_Session.SessionValue(enConfigKeys.SS_Login_UserType) = enUserType.MSWID
                                Config_Session.SessionValue(enConfigKeys.SS_ExpertID) = oContractorID
                                Config_Session.SessionValue(enConfigKeys.SS_EmployeeID) = oContractorID
                                Config_Session.SessionValue(enConfigKeys.SS_RoleID) = objPC.RoleID
                                Config_Session.SessionValue(enConfigKeys.SS_POSTID) = objPC.OfficeID
                                Config_Session.SessionValue(enConfigKeys.SS_ORGID) = objPC.OrgId
                                objorg = New CoServer.Organisation
                                objorg = objorg.GetOrganisationByID(objPC.OrgId)
                                Config_Session.SessionValue(enConfigKeys.SS_ORGNAME) = objorg.OrgShortNm
                                objorg = Nothing
                                Config_Session.SessionValue(enConfigKeys.SS_USERNAME) = objPC.Name
                                ' GetLocationById fills oLoc itself, and LocationName is read from
                                ' the same object afterwards.
                                oLoc.GetLocationById(Config_Session.SessionValue(enConfigKeys.SS_POSTID), "DataSource")
                                Config_Session.SessionValue(enConfigKeys.SS_POSTDESGIN) = oLoc.LocationName

                                ' Column 10 of the console row is the home page and column 15 its
                                ' access value. A page ending in "aspx" starts a query string,
                                ' e.g. "home.aspx" and 7 give "home.aspx?access=7". Otherwise
                                ' access is appended with "&", e.g. "list.aspx?m=1" gives
                                ' "list.aspx?m=1&access=7".
                                If Strings.Right(dt.Rows(0)(10), 4) = "aspx" Then
                                    Config_Session.SessionValue(enConfigKeys.SS_Login_HomePage) = dt.Rows(0)(10) & "?access=" & dt.Rows(0)(15)
                                Else
                                    Config_Session.SessionValue(enConfigKeys.SS_Login_HomePage) = dt.Rows(0)(10) & "&access=" & dt.Rows(0)(15)
                                End If
                            End If
                        Else
                            'Expert
                            objEx = New HRMS.Expert
                            oLoc = New CoServer.VRecordLocation
                            ' The expert branch stores the same keys as the contractor branch,
                            ' plus the post group, designation, department and, from the location,
                            ' the zone.
                            objEx = objEx.GetExpertByID(dt.Rows(0)(1), "DataSource")
                            objRole = New CoServer.Role
                            If Not objEx Is Nothing Then
                                dt = objRole.GetConsoleInfo(objEx.RoleID, "ConsoleID", True)
                            End If
                            objRole.Dispose()
                            If Not dt Is Nothing Then
                                Config_Session.SessionValue(enConfigKeys.SS_Login_UserType) = enUserType.MSWID
                                Config_Session.SessionValue(enConfigKeys.SS_ExpertID) = objEx.ExpertID
                                Config_Session.SessionValue(enConfigKeys.SS_EmployeeID) = objEx.ExpertID
                                Config_Session.SessionValue(enConfigKeys.SS_RoleID) = objEx.RoleID
                                Config_Session.SessionValue(enConfigKeys.SS_POSTID) = objEx.OfficeID
                                Config_Session.SessionValue(enConfigKeys.SS_ORGID) = objEx.OrgId
                                Config_Session.SessionValue(enConfigKeys.SS_PostGroupID) = objEx.PostID
                                Config_Session.SessionValue(enConfigKeys.SS_DESIGNATIONID) = objEx.DesignationID
                                Config_Session.SessionValue(enConfigKeys.SS_DEPARTMENTID) = objEx.DepartmentID

                                'BPAMS
                                'Take the department from the expert's service details when it has one
                                objExpservice = New HRMS.Exp_ServiceDetails
                                objExpservice = objExpservice.GetExpertServiceDetailsById(objEx.ExpertID, 0)
                                If Not objExpservice Is Nothing Then
                                    ' Only a DepartmentId above 0 replaces the expert's own
                                    ' department; no record, or a value of 0 or less, keeps it.
                                    If objExpservice.DepartmentId > 0 Then
                                        Config_Session.SessionValue(enConfigKeys.SS_DEPARTMENTID) = objExpservice.DepartmentId
                                    End If
                                End If
                                'BPAMS

                                objorg = New CoServer.Organisation
                                objorg = objorg.GetOrganisationByID(objEx.OrgId)
                                Config_Session.SessionValue(enConfigKeys.SS_ORGNAME) = objorg.OrgShortNm
                                objorg = Nothing
                                Config_Session.SessionValue(enConfigKeys.SS_USERNAME) = objEx.Name
                                oLoc.GetLocationById(Config_Session.SessionValue(enConfigKeys.SS_POSTID), "DataSource")
                                Config_Session.SessionValue(enConfigKeys.SS_POSTDESGIN) = oLoc.LocationName
                                ' The zone is the parent location of the post's location.
                                Config_Session.SessionValue(enConfigKeys.SS_ZONE_ID) = oLoc.ParentLocationID
                                If Strings.Right(dt.Rows(0)(10), 4) = "aspx" Then
                                    Config_Session.SessionValue(enConfigKeys.SS_Login_HomePage) = dt.Rows(0)(10) & "?access=" & dt.Rows(0)(15)
                                Else
                                    Config_Session.SessionValue(enConfigKeys.SS_Login_HomePage) = dt.Rows(0)(10) & "&access=" & dt.Rows(0)(15)
                                End If
                            End If
                        End If
                    End If
                Else
                    'CONTRACTOR
                    If dt.Rows(0)(0) = enUserType.CONTRACTOR Then
                        ' A CONTRACTOR login gets a fixed home page and takes its organisation
                        ' from the login row's "id" column. ExpertID and EmployeeID are set to 1,
                        ' the post to "-1" and the designation to 0, and no role is stored.
                        Config_Session.SessionValue(enConfigKeys.SS_Login_HomePage) = "master/holiday/listHoliday.aspx?access=31"
                        Config_Session.SessionValue(enConfigKeys.SS_ORGID) = dt.Rows(0)("id")
                        objorg = New CoServer.Organisation
                        objorg = objorg.GetOrganisationByID(Config_Session.SessionValue(enConfigKeys.SS_ORGID))
                        Config_Session.SessionValue(enConfigKeys.SS_ORGNAME) = objorg.OrgShortNm
                        objorg = Nothing
                        Config_Session.SessionValue(enConfigKeys.SS_Login_UserType) = enUserType.CONTRACTOR
                        Config_Session.SessionValue(enConfigKeys.SS_ExpertID) = 1
                        Config_Session.SessionValue(enConfigKeys.SS_EmployeeID) = 1
                        Config_Session.SessionValue(enConfigKeys.SS_POSTID) = "-1"
                        Config_Session.SessionValue(enConfigKeys.SS_DESIGNATIONID) = 0
                    End If
                End If
                ' The year is stored for every login that passed the VErr check, whichever branch
                ' ran, and True is returned even when the type matched neither branch.
                Config_Session.SessionValue(enConfigKeys.SS_YEAR) = Date.Today.Year

                'insert IPNo
                Try
                    ' The audit row is written only when a page is given, and any error while
                    ' writing it is swallowed, so it cannot turn a good login into False.
                    If Not objpage Is Nothing Then
                        Dim objLoginDet As New HRMS.Person_LoginDetails
                        With objLoginDet
                            .IPaddress = objpage.Request.Params("REMOTE_ADDR")
                            Dim strhostname As String
                            Try
                                ' A successful reverse lookup turns IPaddress into "address ,
                                ' host"; if the lookup fails, IPaddress stays the bare remote
                                ' address.
                                strhostname = System.Net.Dns.GetHostByAddress(objpage.Request.Params("REMOTE_ADDR").ToString()).HostName
                                .IPaddress = .IPaddress & " , " & strhostname
                            Catch ex As Exception
                            End Try
                            ' These values are read from session keys set above, so this block has
                            ' to follow them; for a CONTRACTOR login PersonID is therefore 1.
                            .OrgID = Config_Session.SessionValue(enConfigKeys.SS_ORGID)
                            .PersonID = Config_Session.SessionValue(enConfigKeys.SS_ExpertID)
                            .LoginName = Config_Session.SessionValue(enConfigKeys.SS_LoginName)
                            .LoginDate = Now
                            .Add()
                        End With
                    End If
                Catch ex As Exception

                End Try

            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves the logged-in user's profile: a CONTRACTOR session edits its Organisation record, and
    ''' any other session edits the Expert named by SS_ExpertID. The result is a message string,
    ''' either VErr's description, "Profile is Updated." or an exception's message, so callers
    ''' compare text to tell success from failure.
    ''' </summary>
    Public Function UpdatePasswordOnEdit(ByVal sOrgName As String, ByVal sShortName As String, ByVal sAdd1 As String, ByVal sAdd2 As String, ByVal sCity As String, ByVal sZip As String, ByVal sMobilneNo As String, ByVal sFax As String, ByVal iChangePwdFlag As Integer, ByVal sNewPass As String, ByVal sFirstN As String, ByVal sMiddleN As String, ByVal sLastN As String, ByVal sEmail As String, ByVal sPhone As String, ByVal sState As String, ByVal sInitial As String) As String
        Dim objfn As New fnCommon
        Dim objuty As New CoUtility.Security
        Dim strMsid As String
        Dim strNewPass As String
        Dim objO As CoServer.Organisation
        Dim objEx As HRMS.Expert
        Dim intExId As Integer
        Try
            'Organisation
            If Config_Session.SessionValue(enConfigKeys.SS_Login_UserType) = enUserType.CONTRACTOR Then
                objO = New CoServer.Organisation
                objO = objO.GetOrganisationByID(Config_Session.SessionValue(enConfigKeys.SS_ORGID))
                With objO
                    .OrgNm = sOrgName
                    .OrgShortNm = sShortName
                    ' The two address lines are stored as one field joined by "$", e.g. "Line1"
                    ' and "Line2" give "Line1$Line2".
                    .Address = sAdd1 & "$" & sAdd2
                    .City = sCity
                    .Zip = sZip
                    .Mobile = sMobilneNo
                    .Fax = sFax
                    'Decrypt the new password before saving it
                    If iChangePwdFlag = 1 Then
                        ' Any flag value other than 1 leaves the stored password unchanged.
                        .Password = objuty.Decrypt(sNewPass)
                    End If
                    .UpdateOrganisation()
                    If Not .VErr Is Nothing Then
                        strMsid = .VErr.Description
                    Else
                        strMsid = "Profile is Updated."
                    End If
                End With
                objO = Nothing
            Else
                'Expert
                intExId = Config_Session.SessionValue(enConfigKeys.SS_ExpertID)

                objEx = New HRMS.Expert
                objEx = objEx.GetExpertByID(intExId, "DataSource")
                With objEx
                    ' The name is stored as first$middle$last, and the mail greeting below turns
                    ' each "$" back into a space.
                    .Name = sFirstN & "$" & sMiddleN & "$" & sLastN
                    .Address = sAdd1 & "$" & sAdd2
                    .City = sCity
                    .Zip = sZip
                    .Mobile = sMobilneNo
                    .Fax = sFax
                    .Email = sEmail
                    .Phone = sPhone
                    .State = sState
                    .Initials = sInitial
                    'Decrypt the new password before saving it
                    If iChangePwdFlag = 1 Then
                        .Password = objuty.Decrypt(sNewPass)
                    End If
                    .UpdateExpert()
                    If Not .VErr Is Nothing Then
                        strMsid = .VErr.Description
                    Else
                        strMsid = "Profile is Updated."
                    End If
                    'Send Mail for Change Password
                    Dim strMailBody As String
                    Dim Subject As String
                    Subject = "Password Changed"
                    strMailBody = "Dear " & Replace(.Name, "$", " ") & ",<p> You have successfully changed your password."
                    ' Subject and body are set just above, so the flag, an update without VErr and
                    ' a non-blank Email decide whether mail goes out; the organisation branch
                    ' sends none.
                    If iChangePwdFlag = 1 AndAlso .VErr Is Nothing AndAlso Trim(.Email) <> "" And Trim(Subject) <> "" And Trim(strMailBody) <> "" Then
                        objfn.SentNotification("", "", .Email, Subject, strMailBody, 2, "", "", "", 0L)
                    End If
                    'End Send Mail
                End With
                objEx = Nothing
            End If
        Catch ex As Exception
            ' On an exception the message text becomes the return value, of the same type as the
            ' success message.
            strMsid = ex.Message
        End Try
        Return strMsid
    End Function
#End Region

#Region "Get File Path for As Built"
    ''' <summary>
    ''' Builds the relative folder org\year\MON\ADCR\&lt;case short name&gt;&lt;revision&gt; from
    ''' the session organisation and the current clock, with MON the abbreviated month name in upper
    ''' case; e.g. ADCR "12/2", short name "BP" and revision "1" end in "12_2\BP1".
    ''' </summary>
    Public Function getFolderName(ByVal sCasetype As String, ByVal srevno As String, ByVal sADCR As String) As String
        Dim strFolderPath As String
        Dim objRG As New clsOrgEnumConfig
        Dim strCaseType As String
        ' GetMyDetail loads the organisation's settings for this case type into objRG, and its
        ' ShortDesc names the last folder.
        objRG.GetMyDetail(Config_Session.SessionValue(enConfigKeys.SS_ORGID), GetType(clsEnums.enCaseType), sCasetype, "TCDataSource")
        strCaseType = objRG.ShortDesc
        ' Slashes in the ADCR number become underscores, so a value like "12/2" forms one folder
        ' name instead of two levels.
        strFolderPath = Config_Session.SessionValue(enConfigKeys.SS_ORGNAME) & "\" & Now.Year.ToString & "\" & UCase(MonthName(Now.Month, True)) & "\" & Strings.Replace(sADCR, "/", "_") & "\" & strCaseType & srevno
        Return strFolderPath
    End Function
    ''' <summary>
    ''' Same layout as getFolderName with one more level, the flow type, between the ADCR folder and
    ''' the case folder.
    ''' </summary>
    Public Function getOtherFolderName(ByVal sCasetype As String, ByVal srevno As String, ByVal sADCR As String, ByVal sFlowType As String) As String
        Dim strFolderPath As String
        Dim objRG As New clsOrgEnumConfig
        Dim strCaseType As String
        objRG.GetMyDetail(Config_Session.SessionValue(enConfigKeys.SS_ORGID), GetType(clsEnums.enCaseType), sCasetype, "TCDataSource")
        strCaseType = objRG.ShortDesc
        strFolderPath = Config_Session.SessionValue(enConfigKeys.SS_ORGNAME) & "\" & Now.Year.ToString & "\" & UCase(MonthName(Now.Month, True)) & "\" & Strings.Replace(sADCR, "/", "_") & "\" & sFlowType & "\" & strCaseType & srevno
        Return strFolderPath
    End Function
    ''' <summary>
    ''' Keeps the first four segments of an earlier folder path and swaps the rest for the new case
    ''' short name and revision, so a revision stays under the original year and month, e.g.
    ''' "ABC\&lt;year&gt;\&lt;MON&gt;\12_2\BP1" with revision "2" becomes
    ''' "ABC\&lt;year&gt;\&lt;MON&gt;\12_2\BP2".
    ''' </summary>
    Public Function getRevisedFolderName(ByVal sCasetype As String, ByVal srevno As String, ByVal sPrevFolderPath As String) As String
        Dim strFolderPath As String
        Dim objRG As New clsOrgEnumConfig
        Dim strCaseType As String
        Dim spath() As String
        objRG.GetMyDetail(Config_Session.SessionValue(enConfigKeys.SS_ORGID), GetType(clsEnums.enCaseType), sCasetype, "TCDataSource")
        strCaseType = objRG.ShortDesc
        spath = Strings.Split(sPrevFolderPath, "\")
        ' Split always returns at least one element, so this test always passes; a previous path
        ' with fewer than four segments makes the indexing throw, and a path from
        ' getOtherFolderName loses its flow-type level.
        If spath.Length > 0 Then
            strFolderPath = spath(0) & "\" & spath(1) & "\" & spath(2) & "\" & spath(3) & "\" & strCaseType & srevno
        End If
        Return strFolderPath
    End Function
    ''' <summary>
    ''' Builds a one-line property address for a proposal. Each Property/Address element of
    ''' PropertyAddress.xml gives a label (Name) and a column (Dbfield) of the proposal row, and
    ''' each pair is appended as "  Name : value", with "-" for a blank value, e.g. Name "Plot" and
    ''' value "45" add "  Plot : 45". Errors while building are swallowed and the text built so far
    ''' is returned, and with no rows the result is Nothing.
    ''' </summary>
    Shared Function getPropoertyAddress(ByVal iProposalId As String) As String
        Dim strPA As String
        Dim strFileName As String
        Dim oDoc As XPath.XPathDocument

        Dim PropertyDetail As DataTable
        Dim oExp As XPath.XPathExpression
        Dim oExpList As XPath.XPathNodeIterator
        Dim oNav As XPath.XPathNavigator
        Dim oNamespace As XmlNamespaceManager
        Dim objProject As RALNETEC.BPAMS.B_ProjectDetails
        Dim objAppendix As RALNETEC.BPAMS.ProposalAppendixA

        ' A ConfigOption above 0 reads the file from the config root, otherwise from the folder
        ' named by OrgShortName; the document is opened outside the Try, so a missing file throws
        ' to the caller.
        If Val(Config_Session.GetConfigAPPValue("ConfigOption")) > 0 Then
            strFileName = Config_Session.ORGConfigPhysicalPath & "\PropertyAddress.xml"
        Else
            strFileName = Config_Session.ORGConfigPhysicalPath & "\" & Config_Session.GetConfigAPPValue("OrgShortName") & "\PropertyAddress.xml"
        End If
        oDoc = New XPath.XPathDocument(strFileName)
        Try
            oNav = oDoc.CreateNavigator
            oNamespace = New XmlNamespaceManager(oNav.NameTable)
            oExp = oNav.Compile("Property/Address")
            oExpList = oNav.Select(oExp)
            PropertyDetail = New DataTable
            ' DataBaseUsed "NEW" (trimmed, any case) reads the proposal from B_ProjectDetails; any
            ' other value, or none, reads it from ProposalAppendixA.
            If Config_Session.GetConfigValue("DataBaseUsed") <> "" Then
                If Trim(UCase(Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW" Then
                    objProject = New RALNETEC.BPAMS.B_ProjectDetails
                    PropertyDetail = objProject.GetDetailByProposalId(iProposalId)
                    objProject = Nothing
                Else
                    objAppendix = New RALNETEC.BPAMS.ProposalAppendixA
                    PropertyDetail = objAppendix.getProposalDetail(iProposalId)
                    objAppendix = Nothing
                End If
            Else
                objAppendix = New RALNETEC.BPAMS.ProposalAppendixA
                PropertyDetail = objAppendix.getProposalDetail(iProposalId)
                objAppendix = Nothing
            End If

            ' And evaluates both sides, so a Nothing table throws here and the Catch leaves the
            ' result as Nothing.
            If Not PropertyDetail Is Nothing And PropertyDetail.Rows.Count > 0 Then
                While oExpList.MoveNext
                    ' The Dbfield text is used as a column name; a name missing from the table
                    ' throws and ends the loop, keeping the entries already appended.
                    strPA = strPA & "  " & oExpList.Current.GetAttribute("Name", oNamespace.DefaultNamespace).ToString & " : " & IIf(Trim(PropertyDetail.Rows(0)(oExpList.Current.GetAttribute("Dbfield", oNamespace.DefaultNamespace).ToString)) <> "", PropertyDetail.Rows(0)(oExpList.Current.GetAttribute("Dbfield", oNamespace.DefaultNamespace).ToString), "-")
                End While
            End If
        Catch ex As Exception
        End Try
        Return strPA
    End Function

#End Region

#Region "WorkFlow"
    ''' <summary>
    ''' Returns the Description of the BP_Misc record with this id, read from TCDataSource, or ""
    ''' when it is Nothing.
    ''' </summary>
    Shared Function getNameUSe(ByVal iID As Integer, ByVal eNUmUSe As BP_Misc.enUseType) As String
        Dim objMisc As BP_Misc
        Dim sSQL As String
        Dim obj As DataSet
        Dim strUSe As String = ""
        sSQL = ""
        objMisc = New BP_Misc
        objMisc.GetMyDetail(iID, "TCDataSource")
        strUSe = objMisc.Description
        If strUSe Is Nothing Then strUSe = ""
        Return strUSe
    End Function

    ''' <summary>
    ''' Binds the list to the organisation's locations of the given group type, optionally narrowed
    ''' by location type and parent, sorted by office code, showing OfficeCode and keeping
    ''' LocationID as the value. The function returns no value; its work is done on cboLocation.
    ''' </summary>
    Shared Function fillLocationCode(cboLocation As System.Web.UI.WebControls.DropDownList, groupType As CoServer.VRecordLocation.GROUP_TYPE, OrgId As Integer, Optional locationType As String = "", Optional parentId As String = "") As Object
        Dim objLocation As CoServer.VRecordLocation
        Dim dtLocation As System.Data.DataTable

        objLocation = New CoServer.VRecordLocation
        dtLocation = objLocation.GetLocations(OrgId, "", locationType, groupType, parentId, "", False, "", "", "Loc.OfficeCode", True, "", False, "")
        With cboLocation
            .DataSource = dtLocation
            .DataTextField = "OfficeCode"
            .DataValueField = "LocationID"
            .DataBind()

            ' A "Select" entry with value -1 goes first and is selected, so a page can test for -1
            ' to see that no location was picked.
            .Items.Insert(0, "Select")
            .Items(0).Value = -1
            .SelectedIndex = 0
        End With
        objLocation.Dispose()

    End Function
#End Region

End Class
