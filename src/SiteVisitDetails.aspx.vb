Imports BPAMS.Common.fnCommon
Imports System.Web.UI.Page
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports CSWorkFlow.FlowBase
Imports CSMsgFLow.MsgBase
Imports CoServer.CoBase
Imports HRMS.hrmsBase
Imports RALNETEC.BPAMS
Imports seConfigBPAMS



''' <summary>
''' Shows the details of one proposal's site visit and records that visit. On first load the page
''' reads the proposal ID and flow type from the query string into hidden fields. It then fills
''' labels from the proposal, applicant, office location, site and plot lookups, and loads the date
''' and remarks of any approved visit. On save it parses the client's checklist XML and either
''' updates existing checklist rows or inserts new ones. It then marks the proposal status, creates
''' or updates the visit record and its workflow action item, replaces the visit's attachments and
''' sends a notification. The hidden fields carry the IDs and file lists from the first render to
''' the postback.
''' </summary>
Public Class SiteVisitDetails
    Inherits System.Web.UI.Page

    Public ReadOnly Property iProposalID() As Integer
        Get
            ' The value is read again from the query string on every access and converted
            ' implicitly to Integer. A missing value becomes 0 and a non-numeric value throws.
            Return Request.QueryString("iProposalID")
        End Get
    End Property
    Public ReadOnly Property FlowType() As String
        Get
            Return Request.QueryString("FlowType")
        End Get
    End Property
    ''' <summary>
    ''' Any exception here is swallowed, so a failed lookup leaves the rest of the controls unfilled
    ''' and shows no message.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Page, "")
            If Not IsPostBack Then

                ' GetSiteAttachments and GetSiteVisitDateAndRemark read hidProposalID rather than
                ' the property, so it must be assigned before they run.
                hidProposalID.Value = iProposalID
                hidFlowType.Value = FlowType
                hidDate.Value = convertdate(Date.Now)
                txtSVD1.Value = convertdate(Date.Now)
                ' Today's date is only a default: GetSiteVisitDateAndRemark overwrites txtSVD when
                ' an approved visit exists.
                txtSVD.Value = convertdate(Date.Now)

                GetSiteAttachments()
                GetProposalDetail()

                GetSiteVisitDateAndRemark()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the project once and passes its ApplicantId and CreatedOfficeId to the applicant and
    ''' location lookups. The site and plot lookups reload by iProposalID themselves.
    ''' </summary>
    Private Sub GetProposalDetail()
       
        Dim loBProjectDetails As New B_ProjectDetails
        loBProjectDetails.GetDetailById(B_ProjectDetails.enGetByID.ID, iProposalID, "TCDataSource")
        With loBProjectDetails
            hidProposalDate.Value = convertdate(.ProposalDate)
            hidFolderPath.Value = .FolderPath
            Dim iDevelopmentPermissionType As Integer
            ' Category "5" is stored as type 1 and any other category is converted to Integer as
            ' is. lnkBtnSave_Click uses this hidden value as the checklist type for flows other
            ' than plinth, occupancy and habitable.
            If Trim(.Category) = "5" Then
                iDevelopmentPermissionType = 1
            Else
                iDevelopmentPermissionType = .Category
            End If

            hidDevelopmentPermissionType.Value = iDevelopmentPermissionType
            lblLicenseeName.InnerText = .OwnerName
            lblLicenseeAddress.InnerText = .OwnerAddress
            lblFileNo.InnerText=.FileNo

            ' function to get Applicant Detail 
            GetApplicantDetail(.ApplicantId)

            ' function to get Village Detail 
            GetVillage(.CreatedOfficeId)

            ' function to get Site Address Detail 
            GetSiteAddressDetail()

            GetPlotDetail()

        End With

    End Sub
    Private Sub GetVillage(ByVal iCreatedOfficeId As Integer)
       
        Dim loBVillage As New CoServer.VRecordLocation

        ' The location is looked up by the office that created the proposal, not by any site
        ' field.
        loBVillage.GetLocationById(iCreatedOfficeId, "DataSource")
        lblNodeOrVillage.InnerText = loBVillage.LocationName

    End Sub
    Private Sub GetSiteAddressDetail()
       
        Dim loBSiteAddress As New B_SiteInformation
        loBSiteAddress.GetSiteInformationById(iProposalID, "", "TCDataSource")

        With loBSiteAddress
            ' Field3 wins over Field1. If both are blank the label keeps whatever text the markup
            ' gave it, unlike the road label, which gets the underscore placeholder.
            If Trim(.Field3) <> "" Then
                lblSurveyNoOrSector.InnerText = .Field3
            ElseIf Trim(.Field1) <> "" Then
                lblSurveyNoOrSector.InnerText = .Field1
            End If

            lblRoad.InnerText = CheckForEmpty(.Field2)
        End With

    End Sub
    Private Sub GetPlotDetail()
        Dim loColonyPlot As New B_Colony_Plots
        ' The first argument is passed as 0 and the plot is selected by proposal ID. hidPlotID
        ' keeps the plot's ID for later client use.
        loColonyPlot.GetPlotDetails(0, iProposalID, "TCDataSource")
        lblPlotNo.InnerText = loColonyPlot.PlotName
        hidPlotID.Value = loColonyPlot.PlotID
    End Sub

    ''' <summary>
    ''' This function will get details of Applicant of Proposal 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetApplicantDetail(ByVal iApplicantID As Integer)
        Dim loBExpert As New HRMS.Expert
        loBExpert.GetExpertByID(iApplicantID, "DataSource")
        ' Each "$" in the stored name and address is shown as a space, and a blank value shows the
        ' placeholder line.
        lblArchitectName.InnerText = CheckForEmpty(Replace(loBExpert.Name, "$", " "))
        lblArchitectAddress.InnerText = CheckForEmpty(Replace(loBExpert.Address, "$", " "))

    End Sub
    ''' <summary>
    ''' Trims the value and returns a fixed underscore line when nothing remains, so blanks print as
    ''' a fill-in line. For example "  " gives "_______________" and " A1 " gives "A1"; Trim turns
    ''' Nothing into "", so Nothing also gives the line.
    ''' </summary>
    Private Function CheckForEmpty(ByVal sValue As String) As String
        Dim sDefaultValue As String = "_______________"
        sValue = Trim(sValue)
        If sValue = "" Then Return sDefaultValue Else Return sValue
    End Function
    Private Sub GetSiteVisitDateAndRemark()
        Try
            Dim dsSiteVisit As DataSet
            Dim loBSiteVisit As New B_ProjectSiteVisits
            ' Fetches approved visits for this proposal made by the logged-in office, ordered by
            ' VisitedOn; only the first row is shown.
            dsSiteVisit = loBSiteVisit.GetDetailsByProposalId(hidProposalID.Value, B_ProjectSiteVisits.enStatus.Approved, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedOfficeID), " VisitedOn ", False)

            If dsSiteVisit.Tables(0).Rows.Count > 0 Then
                txtSiteVisitRemarks.Text = dsSiteVisit.Tables(0).Rows(0)("Remarks").ToString()

                txtSVD.Value = Format(dsSiteVisit.Tables(0).Rows(0)("VisitedOn"), "dd/MM/yyyy")
                ' A visit dated in year 1900 is treated as having no real date, and today's date
                ' is shown instead.
                If Year(dsSiteVisit.Tables(0).Rows(0)("VisitedOn")) = "1900" Then
                    txtSVD.Value = Format(Today.Date, "dd/MM/yyyy")
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The grid arrives as HTML-encoded XML in hidGridXML. Each child of the first "B" element is
    ''' one checklist answer: C, R and L are passed through, V holds the entered value and Q the
    ''' field's display name.
    ''' </summary>
    Protected Sub lnkBtnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkBtnSave.Click

        Dim xmlDocTrans As New System.Xml.XmlDocument
        ' With no resolver, LoadXml does not fetch external DTDs or entities referenced by the
        ' posted XML.
        xmlDocTrans.XmlResolver = Nothing
        xmlDocTrans.LoadXml(System.Web.HttpUtility.HtmlDecode(hidGridXML.Value))

        Dim xmlNodeList As System.Xml.XmlNodeList
        Dim xmlNode As System.Xml.XmlElement

        xmlNodeList = xmlDocTrans.GetElementsByTagName("B")
        Dim loBSiteVisit As New BP_SiteVisitDetails
        Dim dt As System.Data.DataTable
        Dim bIsSaved As Boolean = True

        Try
            ' The flow type is compared case-insensitively and picks the checklist type: plinth
            ' 100, occupancy 200, habitable 50, otherwise the development permission type. A
            ' non-empty result means a checklist already exists for this proposal.
            If LCase(FlowType) = "plinth" Then
                dt = loBSiteVisit.getSiteVistCheckList(iProposalID, 1, 100, -1, -1, -1, 0, 0, "", " SortID ", False)
            ElseIf LCase(FlowType) = "occupancy" Then
                dt = loBSiteVisit.getSiteVistCheckList(iProposalID, 1, 200, -1, -1, -1, 0, 0, "", " SortID ", False)
            ElseIf LCase(FlowType) = "habitable" Then
                dt = loBSiteVisit.getSiteVistCheckList(iProposalID, 1, 50, -1, -1, -1, 0, 0, "", " SortID ", False)
            Else
                dt = loBSiteVisit.getSiteVistCheckList(iProposalID, 1, hidDevelopmentPermissionType.Value, -1, -1, -1, 0, 0, "", " SortID ", False)
            End If

            Dim sControlName As String
            ' Existing rows are updated and missing rows are inserted, with the last argument 0
            ' for update and 1 for insert. In both paths the first value of 200 or more characters
            ' ends the loop, so later items are not written.
            If (dt.Rows.Count > 0) Then
                For Each xmlNode In xmlNodeList.Item(0)
                    ' The length is checked after trimming but the untrimmed value is stored. For
                    ' values of lengths 10, 250 and 5, only the first is written on the update
                    ' path. On the insert path the second is also written with an empty value; the
                    ' third is skipped either way.
                    If (Trim(xmlNode.GetAttribute("V")).Length < 200) Then
                        loBSiteVisit.updateSiteVisitCheckList(iProposalID, xmlNode.GetAttribute("C"), 0, xmlNode.GetAttribute("R"), Val(xmlNode.GetAttribute("L")), xmlNode.GetAttribute("V"), 0, 0)
                    Else
                        sControlName = xmlNode.GetAttribute("Q")
                        bIsSaved = False
                        Exit For
                    End If

                Next
            Else
                For Each xmlNode In xmlNodeList.Item(0)
                    If (Trim(xmlNode.GetAttribute("V")).Length < 200) Then
                        loBSiteVisit.SaveSitevistCheckList(iProposalID, xmlNode.GetAttribute("C"), 0, xmlNode.GetAttribute("R"), Val(xmlNode.GetAttribute("L")), xmlNode.GetAttribute("V"), 0, 1)
                    Else
                        sControlName = xmlNode.GetAttribute("Q")
                        loBSiteVisit.SaveSitevistCheckList(iProposalID, xmlNode.GetAttribute("C"), 0, xmlNode.GetAttribute("R"), Val(xmlNode.GetAttribute("L")), "", 0, 1)
                        bIsSaved = False
                        Exit For
                    End If

                Next
            End If

            ' The status update and saveActionDetails run even when an over-long value stopped the
            ' checklist loop.
            Dim loBProposalStatus As New BP_Proposal_Status
            loBProposalStatus.GetByProcessID(iProposalID, "TCDataSource")
            loBProposalStatus.SiteSubStatus = 2
            loBProposalStatus.SiteVisitRemark = txtSiteVisitRemarks.Text
            loBProposalStatus.Update()

            saveActionDetails()

            If bIsSaved = False Then
                lblerr.InnerText = "The value for " + sControlName + " should be less than 200 characters."
            Else
                lblerr.InnerText = "Site Visit Details Saved."
            End If

        Catch ex As Exception
            ' Any failure, including one thrown by SaveAttachments, shows only its message.
            ' Checklist rows already written stay written.
            lblerr.InnerText = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Branches on whether the logged-in office already has an approved visit for this proposal.
    ''' With none, it creates a workflow action item and a new visit record linked by its LeafID.
    ''' Otherwise it updates the existing action item's end date and status, then reloads and
    ''' updates the visit. Attachments and the notification follow only when a positive record ID
    ''' results.
    ''' </summary>
    Private Sub saveActionDetails()

        Dim dsSiteVisit As DataSet
        Dim loBSiteVisit As New B_ProjectSiteVisits
        dsSiteVisit = loBSiteVisit.GetDetailsByProposalId(iProposalID, B_ProjectSiteVisits.enStatus.Approved, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedOfficeID), " VisitedOn ", False)

        Dim iWorkFlowActionId As Integer

        If dsSiteVisit.Tables(0).Rows.Count <= 0 Then
            Dim loBProposal As New B_ProjectDetails
            loBProposal.GetDetailById(B_ProjectDetails.enGetByID.ID, iProposalID, "TCDataSource")

            Dim lobjDocument As New CSMsgFLow.VMsgDocument
            Dim lobjActionItem As New CSMsgFLow.VMsgActionItem
            Dim lObjMsgFlow As New CSWorkFlow.VMsgFlow
            Dim lobjFlowTarget As New CSWorkFlow.VMsgFlowTarget
            Dim loFlows As New ArrayList
            Dim lloFlowTargets As New ArrayList
            Dim loRecordHoliday As New CoServer.VRecordHoliday

            lobjDocument = lobjDocument.GetDocumentById(loBProposal.DocId, 0)

            With lobjActionItem
                ' A newly created item whose StartDate year is before 2000 starts today.
                If .StartDate.Year < 2000 Then .StartDate = Now.Date

                If txtSVD.Value.Trim <> "" Then
                    ' The typed date becomes the end date unless its year is 1900. An empty or
                    ' 1900 date leaves EndDate as the object's own value.
                    If (CDate(convertdate(txtSVD.Value))).Year <> "1900" Then .EndDate = convertdate(txtSVD.Value)
                End If


                .ClassID = "6"
                .SubClassID = "1"
                ' The logged-in office is the actor, the message source and the only flow target,
                ' and the file number is the action's details and inward number.
                .ActionByID = Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedOfficeID)
                .Details = loBProposal.FileNo
                .CreationDate = Now
                .MsgSrcClsId = 5
                .MsgSrcId = Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedOfficeID)

                lObjMsgFlow.InwardDate = Date.Today.Date
                lObjMsgFlow.MsgFlowSrcClsId = 5
                lObjMsgFlow.MsgFlowSrcId = Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedOfficeID)
                lObjMsgFlow.InwardNo = loBProposal.FileNo
                lobjFlowTarget.TargetClsId = 5
                lobjFlowTarget.TargetId = Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedOfficeID)
                lloFlowTargets.Add(lobjFlowTarget)
                lObjMsgFlow.Targets = lloFlowTargets
                loFlows.Add(lObjMsgFlow)
                .MessageFlows = loFlows

                .ActionStatus = CSMsgFLow.VMsgActionItem.Action_Status.Action_On_File
                .CreateActionByType(6, 0)

            End With

            loBSiteVisit.Remarks = Trim(txtSiteVisitRemarks.Text)
            loBSiteVisit.ActionId = lobjActionItem.LeafID
            loBSiteVisit.DueDate = Date.Now.Date
            If txtSVD.Value.Trim <> "" Then
                If (CDate(convertdate(txtSVD.Value))).Year <> "1900" Then loBSiteVisit.VisitedOn = convertdate(txtSVD.Value)
            End If

            loBSiteVisit.Status = B_ProjectSiteVisits.enStatus.Approved
            loBSiteVisit.ProposalID = loBProposal.ProposalId
            loBSiteVisit.VisitedBy = Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedOfficeID)

            ' The value returned by Save, converted to Int32, is the ID that attachments are
            ' stored under.
            iWorkFlowActionId = Convert.ToInt32(loBSiteVisit.Save())


            lobjActionItem = Nothing
            lObjMsgFlow = Nothing
            lobjFlowTarget = Nothing
            lobjDocument = Nothing
            loBSiteVisit = Nothing
            loBProposal = Nothing
        Else

            Dim objVAction As New CSMsgFLow.VMsgActionItem
            Dim objVMsgActionItem As CSMsgFLow.VMsgActionItem
            ' The action ID comes from the first approved row, and Val turns a blank value into 0.
            ' If no item is returned, the item update is skipped but the visit record below is
            ' still updated.
            objVMsgActionItem = objVAction.GetActionItemById(Val(dsSiteVisit.Tables(0).Rows(0)("ActionId")), 0, 0)
            If Not objVMsgActionItem Is Nothing Then

                If txtSVD.Value.Trim <> "" Then
                    If (CDate(convertdate(txtSVD.Value))).Year <> "1900" Then objVMsgActionItem.EndDate = convertdate(txtSVD.Value)
                End If

                objVMsgActionItem.ActionStatus = CSMsgFLow.VMsgActionItem.Action_Status.Action_On_File
                objVMsgActionItem.Update()
            End If

            ' Reloads the visit by proposal and action ID so that only the date and remarks change
            ' on Update. Its ID then keys the attachments.
            loBSiteVisit.GetDetailsById(iProposalID, Val(dsSiteVisit.Tables(0).Rows(0)("ActionId")))

            If txtSVD.Value.Trim <> "" Then
                If (CDate(convertdate(txtSVD.Value))).Year <> "1900" Then loBSiteVisit.VisitedOn = convertdate(txtSVD.Value)
            End If

            loBSiteVisit.Remarks = Trim(txtSiteVisitRemarks.Text)
            loBSiteVisit.ProposalID = iProposalID
            loBSiteVisit.Update()

            iWorkFlowActionId = loBSiteVisit.ID
        End If

        If (iWorkFlowActionId > 0) Then
            SaveAttachments(iWorkFlowActionId)
            sendSMS(iProposalID)
        End If
    End Sub

    Private Sub sendSMS(ByVal iProposalId As Integer)
        ' Errors are swallowed, so a failed notification never undoes or reports against the save.
        Try
            Dim loBProject As New B_ProjectDetails
            loBProject.GetDetailById(B_ProjectDetails.enGetByID.ID, iProposalId, "TCDataSource")

            Dim loBExpert As New HRMS.Expert
            loBExpert.GetExpertByID(loBProject.ApplicantId, "DataSource")

            Dim sFileNo As String
            Dim sApplicantEmail As String = ""
            Dim sOwnerEmail As String = ""
            Dim sApplicantMobile As String = loBExpert.Mobile

            If Trim(loBExpert.Email) <> "" Then
                sApplicantEmail = loBExpert.Email
            End If

            If Trim(loBProject.Owner_EmailId) <> "" Then
                sOwnerEmail = Trim(loBProject.Owner_EmailId)
            End If

            ' A proposal without a file number is identified by its TempNo instead.
            If Trim(loBProject.FileNo) = "" Then
                sFileNo = loBProject.TempNo
            Else
                sFileNo = loBProject.FileNo
            End If

            ' Notification 35 is sent only when the SMSByXML setting evaluates to 1. Val makes a
            ' missing or non-numeric setting 0, so nothing is sent.
            If (Val(Config_Session.GetConfigValue("SMSByXML")) = 1) Then
                Call BPAMSCommon.sendNotificationByXML(35, sFileNo, txtSVD.Value, "", "", loBExpert.Mobile, loBProject.Owner_ContactNo, "", sApplicantEmail, sOwnerEmail, "", "", iProposalId)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveAttachments(ByVal sSiteVisitID As Integer)
        Try
            Dim sFilesArray() As String
            Dim sFilesPathArray() As String
            Dim loBRecordAttachment As New CSWorkFlow.Record_Attachments

            ' Names and paths are parallel lists joined by "$$$". Split always returns at least
            ' one element, so an empty field yields one empty entry.
            sFilesArray = Split(hidSAllName.Value, "$$$")
            sFilesPathArray = Split(hidAllSPath.Value, "$$$")
           
            If sFilesArray.Length > 0 And sFilesPathArray.Length > 0 Then
                ' The counts must match before anything happens. Then every attachment stored
                ' under this ID is deleted first, so the posted lists replace the saved ones.
                If sFilesArray.Length = sFilesPathArray.Length Then
                    loBRecordAttachment.DeleteByReferenceId(sSiteVisitID)
                    For i As Integer = 0 To sFilesArray.Length - 1

                        ' Entries whose name or path is two characters or shorter, and paths with
                        ' a parent-directory segment, are skipped without error.
                        If sFilesArray(i).ToString.Length > 2 And sFilesPathArray(i).ToString.Length > 2 And Not HasParentSegment(sFilesPathArray(i)) Then
                            BPAMSCommon.CreateFolderPath(getFolderpath() & "\SitePhoto", sFilesPathArray(i), False)
                            loBRecordAttachment.ReferenceId = sSiteVisitID
                            loBRecordAttachment.RecordType = 4
                            loBRecordAttachment.RecordSubType = 1
                            loBRecordAttachment.FlowId = 3
                            loBRecordAttachment.AttachedFileName = sFilesArray(i)
                            loBRecordAttachment.AttachedOn = Date.Now.Date
                            ' Paths containing "Proposal\LANTATRA" are stored as given. Others are
                            ' rebased, so "\Doc\DocDepo\x.jpg" becomes
                            ' "Proposal\<FolderPath>\SitePhoto\x.jpg". getFolderpath reloads the
                            ' proposal on each call.
                            If sFilesPathArray(i).Contains("Proposal\LANTATRA") Then
                                loBRecordAttachment.Attachment = sFilesPathArray(i)
                            Else
                                loBRecordAttachment.Attachment = getFolderpath() & "\SitePhoto\" & sFilesPathArray(i).Replace("\Doc\DocDepo\", "")

                            End If
                            loBRecordAttachment.AttachedBy = Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedOfficeID)
                            loBRecordAttachment.ProposalId = iProposalID
                            loBRecordAttachment.Save()

                        End If
                    Next
                End If
            End If
            ' Refreshes the attachment button state after the new records are written.
            GetSiteAttachments()
        Catch ex As Exception
            ' Errors are rethrown so that the caller's handler shows the message.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Splits on both slash kinds and flags a segment that contains ".." and holds nothing but dots
    ''' and spaces. For example "a\..\b" and "a/ ... /b" are flagged, while "a..b" is not.
    ''' </summary>
    Private Function HasParentSegment(ByVal sPath As String) As Boolean
        For Each sPart As String In sPath.Split(New Char() {"\"c, "/"c})
            If sPart.Contains("..") AndAlso sPart.Trim(" "c, "."c).Length = 0 Then Return True
        Next
        Return False
    End Function

    Private Function getFolderpath() As String
        Dim stringFolderPath As String = ""
        Dim loProposal As B_ProjectDetails
        loProposal = New B_ProjectDetails
        ' loProposal is always set by New, so the path is always "Proposal\" plus FolderPath, or
        ' just "Proposal\" when FolderPath is empty.
        loProposal.GetDetailById(B_ProjectDetails.enGetByID.ID, iProposalID, "TCDataSource")
        If loProposal IsNot Nothing Then
            stringFolderPath = "Proposal\" & loProposal.FolderPath
        End If
        Return stringFolderPath
    End Function

    Protected Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest

    End Sub
    ''' <summary>
    ''' Only enables the button when the count for this proposal is above zero and never disables
    ''' it. Errors are swallowed and leave the markup's state.
    ''' </summary>
    Private Sub GetSiteAttachments()
        Try
            Dim loBRecordAttachment As New CSWorkFlow.Record_Attachments
            If (loBRecordAttachment.GetAttachmentCounts(0, Val(hidProposalID.Value), 5, "") > 0) Then
                btnSiteAttachment.Disabled = False
            End If
        Catch ex As Exception
        End Try

    End Sub
  

End Class
