Imports RALNETEC.BPAMS
Imports CSMsgFLow
Imports Telerik.WebControls
Imports seConfigBPAMS
Imports System.Web.UI.HtmlControls
''' <summary>
''' User control that renders a workflow toolbar for a building proposal from an XML button
''' definition and handles the toolbar's AJAX commands. On the first request it fills hidden fields
''' that client script reads: file numbers, challan, discretion and AutoDCR flags. Later postbacks
''' arrive through RadAjaxManager1 with a command string. Each command runs server-side checks and
''' answers with an alert or a client script call. Proposal identity and paths are kept in ViewState
''' so they survive those postbacks.
''' </summary>
Public Class UC_Toolbar
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Physical path of the XML file that defines the toolbar buttons. Trim of an unset or blank
    ''' value gives an empty string, so BindToolbar returns without binding anything.
    ''' </summary>
    Public Property sPath() As String
        Get
            Return CStr(ViewState("sPath"))
        End Get
        Set(ByVal value As String)
            ViewState("sPath") = value
        End Set
    End Property
    ''' <summary>
    ''' Toolbar mode held in ViewState. BindToolbar compares it with each button group's mode
    ''' attribute. CityEngineer notesheet checks, Commissioner notesheet checks and ApproveCond act
    ''' only when it is 1. An unset value reads as 0 because CInt of Nothing is 0.
    ''' </summary>
    Public Property mode() As Integer
        Get
            Return CInt(ViewState("mode"))
        End Get
        Set(ByVal value As Integer)
            ViewState("mode") = value
        End Set
    End Property
    ''' <summary>
    ''' Workflow message id kept in ViewState. It keys the message state, the project lookup in
    ''' GetProposalInfo, approved drawings, notesheet remarks and the send call.
    ''' </summary>
    Public Property MessageID() As Integer
        Get
            Return CInt(ViewState("MessageID"))
        End Get
        Set(ByVal value As Integer)
            ViewState("MessageID") = value
        End Set
    End Property
    ''' <summary>
    ''' Workflow flow id passed to sendProposal. It is also converted to a string and used as the
    ''' flow filter on notesheet remark lookups.
    ''' </summary>
    Public Property FlowId As Integer
        Get
            Return CInt(ViewState("FlowId"))
        End Get
        Set(ByVal value As Integer)
            ViewState("FlowId") = value
        End Set
    End Property
    ''' <summary>
    ''' Proposal id used by nearly every lookup in this control. It reads as 0 until set.
    ''' ChallanDetails, CreateSrutnityFee and the photograph check skip their work when it is not
    ''' positive.
    ''' </summary>
    Public Property ProposalId As Integer
        Get
            Return CInt(ViewState("ProposalId"))
        End Get
        Set(ByVal value As Integer)
            ViewState("ProposalId") = value
        End Set
    End Property
    ''' <summary>
    ''' Case type used to pick document checklists. A value of 3 makes ChkSendCondition skip the
    ''' AutoCAD drawing, AutoDCR, scrutiny, site visit and sanction plot checks.
    ''' </summary>
    Public Property Casetype As Integer
        Get
            Return CInt(ViewState("Casetype"))
        End Get
        Set(ByVal value As Integer)
            ViewState("Casetype") = value
        End Set
    End Property
    ''' <summary>
    ''' Persisted value that Page_Load copies into hidival on the first request.
    ''' </summary>
    Public Property iVal() As Integer
        Get
            Return CInt(ViewState("iVal"))
        End Get
        Set(ByVal value As Integer)
            ViewState("iVal") = value
        End Set
    End Property
    ''' <summary>
    ''' Read straight from the query string on every access; it is never stored in ViewState.
    ''' </summary>
    Public ReadOnly Property FlowType() As String
        Get
            Return Request.QueryString("FlowType")
        End Get
    End Property
    ''' <summary>
    ''' Designation of the signed-in user, taken from session. Page_Load sets it only on the first
    ''' request; ChallanDetails, ChallanDetail and CreateSrutnityFee also set it. It is not
    ''' persisted, so on other postbacks it stays 0 until one of those methods sets it.
    ''' </summary>
    Private iDesignationID As Integer
    ''' <summary>
    ''' Message state loaded in Page_Load before BindToolbar runs. When it equals the approved
    ''' state, BindToolbar hides architect toolbars. Like iDesignationID it is only filled on the
    ''' first request.
    ''' </summary>
    Private iState As Integer
    ''' <summary>
    ''' Does all of its work on the first request only. The order matters: iDesignationID and iState
    ''' must be set before BindToolbar reads them. GetProposalInfo fills hidPath, hidClientSpecific
    ''' and the other hidden fields that postback handlers later depend on, because nothing refills
    ''' them on postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objColonyPlots As New B_Colony_Plots
        Dim objProposalChallans As New B_ProposalChallans
        Dim dsProposalChallans As New DataSet
        Try
            If Not Page.IsPostBack Then
                iDesignationID = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID))
                GetProposalInfo()
                CheckDiscretion(ProposalId)
                ' HidChallanChkList is 1 when a rate annexure record exists for the proposal (see
                ' getChallanChecklist), else 0.
                If getChallanChecklist(ProposalId) = True Then
                    HidChallanChkList.Value = 1
                Else
                    HidChallanChkList.Value = 0
                End If
                Dim bMsgs As New Message
                bMsgs.GetMessageById(MessageID)
                iState = CInt(bMsgs.State)
                hidival.Value = iVal
                BindToolbar()
                ' Uses the client-configured discretion page when getClientPath returns a
                ' non-blank string. Otherwise it falls back to the common relative Discretion
                ' page.
                If Val(Len(Trim(BPAMSCommon.getClientPath("Discretions", 35, 0)))) > 0 Then
                    hidDiscretionPath.Value = BPAMSCommon.getClientPath("Discretions", 35, 0)
                Else
                    hidDiscretionPath.Value = "../CommonPages/Discretion.aspx"
                End If
                ArchitectID.Value = Config_Session.GetConfigValue("ArchitectID")
            End If
        Catch ex As Exception
            ' Exceptions are rethrown unchanged, so a failed lookup on first load surfaces to the
            ' hosting page.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Picks one button group from the XML file and binds its child nodes to Repeater1. The
    ''' document root must be named Buttons; each child with attributes is a group carrying mode and
    ''' DesignationId. A group whose mode matches and whose DesignationId list passes
    ''' checkIDAvailable for the user's designation is bound and ends the loop. A group that only
    ''' passes checkIDAvailable(DesignationId, 0) is bound but the loop continues. A later group can
    ''' therefore rebind the repeater, and the last bind stands.
    ''' </summary>
    Private Sub BindToolbar()
        Try
            If Trim(sPath) = "" Then Exit Sub
            Dim xmlDoc As New System.Xml.XmlDocument()
            ' Clearing the resolver stops the loader from fetching any external DTD or entity that
            ' the button file references.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sPath)
            ' SelectSingleNode("Buttons") on the document only matches a root element of that
            ' name. Any other root leaves Nodes as Nothing and the toolbar empty.
            Dim Nodes As System.Xml.XmlNode = xmlDoc.SelectSingleNode("Buttons")
            If Not Nodes Is Nothing Then
                For Each Node In Nodes.ChildNodes()
                    Dim xNode As System.Xml.XmlNode = CType(Node, System.Xml.XmlNode)
                    If Not xNode.Attributes Is Nothing Then
                        ' With ChkProposalState on, this gate covers users whose designation
                        ' equals the ArchitectID or LicenseEngineer setting. Once the message is
                        ' approved, every group hits Continue For and Repeater1 is never bound.
                        ' Other users, or all users when the setting is off, go through the same
                        ' mode and designation matching as below.
                        If Val(Config_Session.GetConfigValue("ChkProposalState")) > 0 Then
                            If iDesignationID = Config_Session.GetConfigValue("ArchitectID") Or iDesignationID = Config_Session.GetConfigValue("LicenseEngineer") Then
                                If iState <> PRCommon.enPRState.approved Then
                                    ' The attribute string is compared with the Integer mode
                                    ' through implicit conversion. A group without a mode
                                    ' attribute makes Attributes("mode") Nothing. The resulting
                                    ' exception is rethrown by the Catch at the end.
                                    If xNode.Attributes("mode").Value = mode Then
                                        If BPAMSCommon.checkIDAvailable(CStr(Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID)), xNode.Attributes("DesignationId").Value) = True Then
                                            Repeater1.DataSource = xNode.ChildNodes
                                            Repeater1.DataBind()
                                            ' Exit For makes an exact designation match final. The
                                            ' fallback binds in the ElseIf branches keep looping.
                                            Exit For
                                        ElseIf BPAMSCommon.checkIDAvailable(xNode.Attributes("DesignationId").Value, 0) = True Then
                                            Repeater1.DataSource = xNode.ChildNodes
                                            Repeater1.DataBind()
                                        End If
                                    Else
                                        Continue For
                                    End If
                                Else
                                    Continue For
                                End If
                            Else
                                If xNode.Attributes("mode").Value = mode Then
                                    If BPAMSCommon.checkIDAvailable(CStr(Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID)), xNode.Attributes("DesignationId").Value) = True Then
                                        Repeater1.DataSource = xNode.ChildNodes
                                        Repeater1.DataBind()
                                        Exit For
                                    ElseIf BPAMSCommon.checkIDAvailable(xNode.Attributes("DesignationId").Value, 0) = True Then
                                        Repeater1.DataSource = xNode.ChildNodes
                                        Repeater1.DataBind()
                                    End If
                                Else
                                    Continue For
                                End If
                            End If
                        Else
                            If xNode.Attributes("mode").Value = mode Then
                                If BPAMSCommon.checkIDAvailable(CStr(Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID)), xNode.Attributes("DesignationId").Value) = True Then
                                    Repeater1.DataSource = xNode.ChildNodes
                                    Repeater1.DataBind()
                                    Exit For
                                ElseIf BPAMSCommon.checkIDAvailable(xNode.Attributes("DesignationId").Value, 0) = True Then
                                    Repeater1.DataSource = xNode.ChildNodes
                                    Repeater1.DataBind()
                                End If
                            Else
                                Continue For
                            End If
                        End If


                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Data-binding helper that returns the Value of the entry named VisibleName on the late-bound
    ''' object it is given. Any failure, such as a missing entry, is swallowed and the function
    ''' returns Nothing. The button then has no caption instead of breaking the bind.
    ''' </summary>
    Public Function GetColValue(ByVal objValue) As String
        Dim strReturn As String
        Dim objXMLNodeValue
        Try
            objXMLNodeValue = objValue("VisibleName")
            strReturn = CStr(objXMLNodeValue.Value)
        Catch ex As Exception

        End Try
        Return strReturn
    End Function
    ''' <summary>
    ''' Follows the GetColValue pattern for the onClick entry. A missing entry yields Nothing rather
    ''' than an error.
    ''' </summary>
    Public Function GetClickEvent(ByVal objValue) As String
        Dim strReturn As String
        Dim objXMLNodeValue
        Try
            objXMLNodeValue = objValue("onClick")
            strReturn = CStr(objXMLNodeValue.Value)
        Catch ex As Exception

        End Try
        Return strReturn
    End Function
    ''' <summary>
    ''' Unlike the other binding helpers this one has no error handling. An item without an id entry
    ''' throws during data binding.
    ''' </summary>
    Public Function GetID(ByVal objValue) As String
        Dim htmlControl As New HtmlGenericControl
        Dim objXMLNodeValue
        objXMLNodeValue = objValue("id")
        GetID = CStr(objXMLNodeValue.Value)
    End Function
    ''' <summary>
    ''' Chooses the CSS class for one button, with each later rule overriding the earlier one.
    ''' First, the parent page's lblStatus picks Defaultclass when its text is exactly "Scrutiny
    ''' Pending", otherwise OnChangeClass. Next, for the singlewin designation, lblFileNo decides.
    ''' Last, the btnApprove button follows checkApprovalAthority. Any exception, including a
    ''' missing label, makes the function return Nothing.
    ''' </summary>
    Public Function GetClass(ByVal objValue) As String
        Dim strReturn As String
        Dim objXMLNodeValue As Object, strClass As String
        Dim dsDiscretion As DataSet
        Try
            Dim ctlStatus As New HtmlGenericControl
            ' The FindControl result is assigned to an HtmlGenericControl. A missing control
            ' leaves Nothing, so reading InnerText throws. The Catch turns that into a Nothing
            ' result.
            ctlStatus = Parent.Page.FindControl("lblStatus")
            If ctlStatus.InnerText = "Scrutiny Pending" Then
                strClass = objValue("Defaultclass").Value
            Else
                strClass = objValue("OnChangeClass").Value
            End If
            If Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID) = Config_Session.GetConfigValue("singlewin") Then
                Dim lblFileNo As New HtmlGenericControl
                lblFileNo = Parent.Page.FindControl("lblFileNo")
                ' The file number text is uppercased before the test. Example: "temp/15" becomes
                ' "TEMP/15", contains TEMP, and the button gets Defaultclass even when the status
                ' is not Scrutiny Pending.
                If UCase(lblFileNo.InnerText).Contains("TEMP") Then
                    strClass = objValue("Defaultclass").Value
                Else
                    strClass = objValue("OnChangeClass").Value
                End If
            End If
            Dim flagButnEnable As Boolean = True
            '===change for Generate File No process
            Dim objBProjectDetails As New B_ProjectDetails
            objBProjectDetails.GetDetailById(1, ProposalId)
            Dim objDiscretion As New LORRETORDiscretion
            Dim dsAttach As New DataSet
            dsDiscretion = objDiscretion.getDiscretionAll(Val(ProposalId), -1, 0)
            objXMLNodeValue = objValue("id").Value
            Select Case objXMLNodeValue
                Case "btnApprove"
                    ' The approval decision depends on designation, discretion rows and plot data.
                    ' A False result gives btnApprove OnChangeClass regardless of the earlier
                    ' rules.
                    If checkApprovalAthority(CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID))) = True Then
                        strClass = objValue("Defaultclass").Value
                    Else
                        strClass = objValue("OnChangeClass").Value
                    End If
            End Select

            strReturn = strClass
        Catch ex As Exception

        End Try
        Return strReturn
    End Function
    ''' <summary>
    ''' Issues the permanent file number, but only once hard copies are received; if they are
    ''' missing, only an alert is sent. An existing non-blank FileNo is kept as is. A blank one is
    ''' generated and saved with ProposalDate set to now, then an SMS follows. In both cases the
    ''' client UpdateLabel script receives the current file number.
    ''' </summary>
    Private Sub GenerateFileNo()
        Dim objStatus As New BP_Proposal_Status
        objStatus.GetByProcessID(ProposalId)
        If objStatus.DocSubStatus = PRCommon.enHardDocStatus.Not_Received Then
            RadAjaxManager1.Alert("Hard copies Not received")
        Else
            Dim objBProjectDetails As New B_ProjectDetails
            Dim ostrFileNo As String
            objBProjectDetails.GetDetailById(1, ProposalId)
            If Trim(objBProjectDetails.FileNo) = "" Then
                ' With HardCodedFileNo = 1 the number is built as ProjectCode, then "/TD/" or
                ' "/TP/" when the application type equals the TD or TP setting, then the generated
                ' sequence. Example: ProjectCode P, a TP application and sequence N give P/TP/N.
                ' An application type matching neither setting adds no middle part. With any other
                ' HardCodedFileNo value the generated sequence is used alone.
                If Val(Config_Session.GetConfigValue("HardCodedFileNo")) = 1 Then
                    ostrFileNo = Config_Session.GetConfigValue("ProjectCode")
                    If objBProjectDetails.ApplicationType = Val(Config_Session.GetConfigValue("TD")) Then
                        ostrFileNo = ostrFileNo + "/TD/"
                    ElseIf objBProjectDetails.ApplicationType = Val(Config_Session.GetConfigValue("TP")) Then
                        ostrFileNo = ostrFileNo + "/TP/"
                    End If
                    ostrFileNo = ostrFileNo + BPAMSCommon.GenerateNumber(clsDocNumber.enDocumentList.iFileNo)
                Else
                    ostrFileNo = BPAMSCommon.GenerateNumber(clsDocNumber.enDocumentList.iFileNo)
                End If

                objBProjectDetails.FileNo = ostrFileNo
                objBProjectDetails.ProposalDate = Now
                objBProjectDetails.Owner_EmailId = objBProjectDetails.Owner_EmailId
                objBProjectDetails.Update()
                ' A positive SendSMSOnGeneratePermentFileNo value is passed to sendSMS as its app
                ' argument, which picks the notification template there. Otherwise app is left at
                ' its default of 0.
                If Val(Config_Session.GetConfigValue("SendSMSOnGeneratePermentFileNo")) > 0 Then
                    sendSMS(ProposalId, CInt(Val(Config_Session.GetConfigValue("SendSMSOnGeneratePermentFileNo"))))
                Else
                    sendSMS(ProposalId)
                End If
            End If
            RadAjaxManager1.ResponseScripts.Add("UpdateLabel('" & objBProjectDetails.FileNo & "');")
        End If
    End Sub
    ''' <summary>
    ''' Fills the hidden fields the client toolbar reads, using the project looked up with 2 and the
    ''' message id rather than the proposal id. It stores the folder path, creating office,
    ''' application type and both file numbers. It also records whether AutoDCR reports exist, the
    ''' challan progress code, the challan type for the user's designation and the ClientSpecific
    ''' setting.
    ''' </summary>
    Private Sub GetProposalInfo()
        Dim objBProjectDetails As New B_ProjectDetails
        objBProjectDetails.GetDetailById(2, MessageID)
        hidFileNo.Value = Trim(objBProjectDetails.FileNo)
        hidPath.Value = objBProjectDetails.FolderPath
        hidCreatedOfficeId.Value = objBProjectDetails.CreatedOfficeId
        hidApplicationType.Value = objBProjectDetails.ApplicationType
        hidTempFileNo.Value = Trim(objBProjectDetails.TempNo)

        Dim flagButnEnable As Boolean
        ' With CheckProjectType on, project types 1, 2, 20 and 26 only need the client report,
        ' LD_AMG.html. Other types, and all types when the setting is off, need the standard
        ' checklist and failed-list reports.
        If Val(Config_Session.GetConfigValue("CheckProjectType")) > 0 Then
            If objBProjectDetails.ProjectType = 1 Or objBProjectDetails.ProjectType = 2 Or objBProjectDetails.ProjectType = 20 Or objBProjectDetails.ProjectType = 26 Then
                flagButnEnable = CheckClientAutoDCRReport(hidPath.Value)
            Else
                flagButnEnable = CheckAutoDCRReports(hidPath.Value)
            End If
        Else
            flagButnEnable = CheckAutoDCRReports(hidPath.Value)
        End If
        hidAutoDCRRun.Value = 0
        If flagButnEnable = True Then
            hidAutoDCRRun.Value = 1
        End If
        ' hidChkPayemt is 0 when some challan row has PaymentStatus "0". It is 1 otherwise,
        ' including when no challan exists at all.
        If bchkPaymentStatus(ProposalId) = True Then hidChkPayemt.Value = 0 Else hidChkPayemt.Value = 1

        ' hidChallanStatusOnAck records the first challan stage that fails. 1: a challan exists
        ' and no row has challanstatus or PaymentStatus "0". 2: there is no challan. 3: some row
        ' has challanstatus "0". 4: some row has PaymentStatus "0". Example: a single challan with
        ' challanstatus "1" and PaymentStatus "0" gives 4.
        flagButnEnable = True
        hidChallanStatusOnAck.Value = 1
        If bchkChallanCreation(ProposalId) = True Then
            flagButnEnable = True
        Else
            flagButnEnable = False
            hidChallanStatusOnAck.Value = 2
        End If

        If flagButnEnable = True Then
            'chk payment fees
            If bchkPayment(ProposalId) = True Then
                flagButnEnable = False
                hidChallanStatusOnAck.Value = 3
            Else
                flagButnEnable = True
            End If
        End If
        If flagButnEnable = True Then
            'chk payment fees
            If bchkPaymentStatus(ProposalId) = True Then
                flagButnEnable = False
                hidChallanStatusOnAck.Value = 4
            Else
                flagButnEnable = True
            End If
        End If
        ' Maps the session designation to the challan type the client uses. The architect,
        ' supervisor, structural engineer and engineer settings all get Before_Submission. The
        ' session value is compared with each Val of a setting in turn, and the first matching
        ' Case wins.
        Dim oDesignationID As Object = Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID)
        Select Case oDesignationID
            Case Val(Config_Session.GetConfigValue("ArchitectID"))
                hidChallantype.Value = "Before_Submission"
            Case Val(Config_Session.GetConfigValue("SupervisorID"))
                hidChallantype.Value = "Before_Submission"
            Case Val(Config_Session.GetConfigValue("StructuralEngineerID"))
                hidChallantype.Value = "Before_Submission"
            Case Val(Config_Session.GetConfigValue("EngineerID"))
                hidChallantype.Value = "Before_Submission"

            Case Val(Config_Session.GetConfigValue("singlewin"))
                hidChallantype.Value = "SubmissionFee"

            Case Val(Config_Session.GetConfigValue("singlewin"))
                hidChallantype.Value = "general"

            Case Val(Config_Session.GetConfigValue("JuniorEngineer"))
                hidChallantype.Value = "Difference"
        End Select
        ' Captures the ClientSpecific setting once on first load. Send, ChkSendCondition,
        ' CheckAttach, CheckRaiseObjection and ApproveCond read this hidden field rather than the
        ' setting.
        hidClientSpecific.Value = Val(Config_Session.GetConfigValue("ClientSpecific"))
    End Sub
    ''' <summary>
    ''' Marks drawing scrutiny as done. It re-checks the AutoDCR reports using the same project-type
    ''' rule as GetProposalInfo; if they are missing it only alerts. With the reports present and
    ''' hidPath inside the Proposal folder, it sets DwgSubStatus to Generated, which
    ''' ChkSendCondition later requires for engineers. It then imports Data.xml, schedules a site
    ''' visit and updates the client status label. A path outside the folder gets no response at
    ''' all.
    ''' </summary>
    Private Sub SrutinyDone()
        Dim dwgstatus As Boolean
        Dim objBProjectDetails As New B_ProjectDetails
        objBProjectDetails.GetDetailById(1, ProposalId)
        If Val(Config_Session.GetConfigValue("CheckProjectType")) > 0 Then
            If objBProjectDetails.ProjectType = 1 Or objBProjectDetails.ProjectType = 2 Or objBProjectDetails.ProjectType = 20 Or objBProjectDetails.ProjectType = 26 Then
                dwgstatus = CheckClientAutoDCRReport(hidPath.Value)
            Else
                dwgstatus = CheckAutoDCRReports(hidPath.Value)
            End If
        Else
            dwgstatus = CheckAutoDCRReports(hidPath.Value)
        End If
        If dwgstatus = False Then
            RadAjaxManager1.Alert("Please Run AutoDCR.")
        ElseIf IsInsideProposalFolder(hidPath.Value) Then
            Dim objState As New BP_Proposal_Status
            objState.GetByProcessID(ProposalId)
            objState.DwgSubStatus = PRCommon.enScrutinyDwReceived.Generated
            objState.Update()
            Dim objDataXML As New StoreDataXML()
            ' Data.xml is read from the proposal's upload folder. The first importer loads
            ' proposal data; the next one loads floor-wise building data from the same file.
            objDataXML.GetAllDataXML(ProposalId, Config_Session.UploadedFilePhysicalPath & "Proposal\" & hidPath.Value + "\Data.xml", True, True, 1)
            objDataXML = Nothing

            Dim objBldgData As New SaveFloorWiseBldgDetails()
            objBldgData.GetData(ProposalId, Config_Session.UploadedFilePhysicalPath & "Proposal\" & hidPath.Value & "\Data.xml", True, True)
            objBldgData = Nothing
            saveActionDetails(ProposalId)
            RadAjaxManager1.Alert("Scrutiny Done.")
            RadAjaxManager1.ResponseScripts.Add("UpdateStatusLabel('Scrutiny Done');")
        End If
    End Sub
    ''' <summary>
    ''' hidDiscretion becomes 1 when any discretion row for the proposal has status 0 or 1.
    ''' ChkSendCondition uses the same test before asking the engineer to confirm sending a drawing
    ''' with failed entities.
    ''' </summary>
    Private Sub CheckDiscretion(ByVal sProposalID As Integer)
        Dim objDiscretion As New LORRETORDiscretion
        Dim dsDiscretion As New DataSet
        hidDiscretion.Value = 0
        dsDiscretion = objDiscretion.getDiscretionAll(sProposalID, -1, 0)
        For Each dr As DataRow In dsDiscretion.Tables(0).Rows
            If dr.Item("status") = 0 Or dr.Item("status") = 1 Then
                hidDiscretion.Value = 1
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates a pending workflow action and a Scheduled site visit record for the proposal. If a
    ''' Scheduled visit already exists it returns first, so repeated Scrutiny Done clicks add no
    ''' duplicates. The action is assigned to, created by and targeted at the current post. It
    ''' starts on the next working day after SiteVIsitDaysCount days.
    ''' </summary>
    Private Sub saveActionDetails(ByVal iProposalId As Integer)
        Dim objdttable As New B_ProjectSiteVisits
        Dim dttable As DataSet
        dttable = objdttable.GetDetailsByProposalId(iProposalId, B_ProjectSiteVisits.enStatus.Scheduled)
        If dttable.Tables(0).Rows.Count > 0 Then
            Exit Sub
        End If
        Dim objbProjectDetails As New B_ProjectDetails
        objbProjectDetails.GetDetailById(1, ProposalId)

        Dim objDoc As New VMsgDocument()
        Dim objAction As New VMsgActionItem()
        Dim objRecholiday As CoServer.VRecordHoliday
        Dim obj As New CSWorkFlow.VMsgFlow
        Dim objMsgTarget As New CSWorkFlow.VMsgFlowTarget()
        objRecholiday = New CoServer.VRecordHoliday
        Dim ArrMsgFlows As New ArrayList
        Dim ArrTargets As New ArrayList
        objDoc = objDoc.GetDocumentById(objbProjectDetails.DocId)

        With objAction
            ' CInt of the SiteVIsitDaysCount setting throws when the setting is missing or not
            ' numeric.
            .StartDate = objRecholiday.GetNextWorkingDay(Now.Date, CInt(Config_Session.GetConfigValue("SiteVIsitDaysCount")))

            .ClassID = "6"
            .SubClassID = "1"
            .AssignTo = CLng(Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID))
            .ActionByID = CLng(Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID))
            .Details = objbProjectDetails.FileNo
            .CreationDate = Now
            .MsgSrcClsId = enMsgSource.Outward
            .MsgSrcId = CLng(Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID))
            obj.InwardDate = Date.Today
            obj.MsgFlowSrcClsId = enMsgSource.Outward
            obj.MsgFlowSrcId = CLng(Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID))
            obj.InwardNo = objbProjectDetails.FileNo
            objMsgTarget.TargetClsId = enMsgSource.Outward
            objMsgTarget.TargetId = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID))
            ArrTargets.Add(objMsgTarget)
            obj.Targets = ArrTargets
            ArrMsgFlows.Add(obj)
            .MessageFlows = ArrMsgFlows
            .ActionStatus = VMsgActionItem.Action_Status.Pending
            ' CreateActionByType must run before LeafID is read below, because the site visit
            ' record stores that id as its ActionId.
            .CreateActionByType(6, 0)

        End With
        objdttable.ActionId = objAction.LeafID
        ' The due date repeats the working-day calculation used for the action's start date, so
        ' the two agree.
        objdttable.DueDate = objRecholiday.GetNextWorkingDay(Now.Date, CInt(Config_Session.GetConfigValue("SiteVIsitDaysCount")))
        objdttable.Status = B_ProjectSiteVisits.enStatus.Scheduled
        objdttable.ProposalID = objbProjectDetails.ProposalId
        objdttable.Save()
        objAction = Nothing
        obj = Nothing
        objMsgTarget = Nothing
        objDoc = Nothing
        objdttable = Nothing
        objbProjectDetails = Nothing
        objRecholiday = Nothing
    End Sub
    ''' <summary>
    ''' Dispatches the command string sent by the client toolbar. Each branch answers through
    ''' RadAjaxManager1, either with an alert or by queuing client script. Branches read the hidden
    ''' fields filled on first load, because the iDesignationID and iState fields are not kept
    ''' across requests.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Select Case e.Argument
            ' Sanction only re-imports Data.xml into proposal and floor-wise building data. It
            ' does nothing when hidPath resolves outside the Proposal folder.
            Case "Sanction"
                If IsInsideProposalFolder(hidPath.Value) Then
                    Dim objDataXML As New StoreDataXML()
                    objDataXML.GetAllDataXML(ProposalId, Config_Session.UploadedFilePhysicalPath & "Proposal\" & hidPath.Value + "\Data.xml", True, True, 1)
                    objDataXML = Nothing

                    Dim objBldgData As New SaveFloorWiseBldgDetails()
                    objBldgData.GetData(ProposalId, Config_Session.UploadedFilePhysicalPath & "Proposal\" & hidPath.Value & "\Data.xml", True, True)
                    objBldgData = Nothing
                End If
            Case "SrutinyDone"

                SrutinyDone()
            ' Permanent number generation is allowed only after each gate passes, in this order:
            ' hard copies received, no rows left in the inward document checklist, at least one
            ' challan, and no challan row with PaymentStatus "0". The first failing gate alerts
            ' and leaves the Select. GenerateFileNo then repeats the hard copy check itself.
            Case "GenerateNo"
                Dim dttable As New DataTable
                Dim objBProposalChecklist As New NT_DocumentMaster
                ' Any row returned by this inward checklist query counts as a document still
                ' outstanding.
                dttable = objBProposalChecklist.GetDocumentCheckList(Trim(Casetype), NT_DocumentMaster.DocumentType.Inward, ProposalId, False, 0, NT_DocumentMaster.DocumentGroup.None, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, True, True, enMsgSource.Inward, True, False, False, True).Tables(0)

                Dim objState As New BP_Proposal_Status
                objState.GetByProcessID(ProposalId)

                If objState.DocSubStatus = PRCommon.enHardDocStatus.Not_Received Then
                    RadAjaxManager1.Alert("Hard copies Not received.")
                    Exit Select
                End If

                'Document status checking
                If dttable.Rows.Count > 0 Then
                    RadAjaxManager1.Alert("All attached documents are not received.")
                    Exit Select
                End If
                'challan created or not
                If bchkChallanCreation(Val(ProposalId)) = True Then
                    'chk payment fees
                    If bchkPaymentStatus(Val(ProposalId)) = True Then
                        RadAjaxManager1.Alert("Please Pay Challan.")
                        Exit Select
                    End If
                    GenerateFileNo()
                Else
                    RadAjaxManager1.Alert("Please create challan.")
                    Exit Select
                End If
            Case "ChallanDetails"
                ChallanDetails()
            Case "CreateSrutnityFee"
                CreateSrutnityFee()
            Case "ChkVerifyDocument"
                ChkVerifyDocument()
            Case "ApproveCond"
                ApproveCond()
            ' Send runs ChkSendCondition, which shows its own alert or prompt on failure; the
            ' client then gets showAllToolBar. For architects and license engineers the proposal
            ' is forwarded here on the server. Every other designation gets ClkSendProposal, and
            ' the client carries on with the send.
            Case "Send"
                Dim retVal As Boolean = ChkSendCondition()
                If retVal = True Then
                    '-------start : SendProposal
                    If Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID) = Val(Config_Session.GetConfigValue("ArchitectID")) _
                   Or Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID) = Val(Config_Session.GetConfigValue("LicenseEngineer")) Then
                        '---------------
                        Dim objWfTemplate As New clsWorkFlowTemplate
                        Dim objMsgDocument As VMsgDocument
                        objMsgDocument = New VMsgDocument()
                        objMsgDocument.GetDocumentById(MessageID)
                        ' The next workflow level is looked up at CurrentSequence + 1. Example: a
                        ' message at sequence 2 asks for level 3.
                        Dim currentSeq As Integer = CInt(objMsgDocument.CurrentSequence)
                        Dim dsNextLevel As DataSet
                        Dim iNTPId As Integer
                        ' Client-specific setups look up the level by application type and by the
                        ' project's Title read as a number, but only when Title is non-blank. A
                        ' blank Title leaves dsNextLevel as Nothing, which produces the Please Add
                        ' Work Flow alert. Other setups look the level up by the creating office.
                        If Val(hidClientSpecific.Value) = 1 Then
                            Dim objBProjectDetails As New B_ProjectDetails
                            objBProjectDetails.GetDetailById(1, ProposalId)
                            If Trim(objBProjectDetails.Title) <> "" Then
                                dsNextLevel = objWfTemplate.GetNextflowlevel(-1, 2,
                                                                 Val(hidApplicationType.Value),
                                                                 Val(objBProjectDetails.Title),
                                                                 -1, -1, 0, 0, currentSeq + 1, 0)
                            End If
                        Else
                            dsNextLevel = objWfTemplate.GetNextflowlevel(-1, 1,
                                                               Val(hidCreatedOfficeId.Value),
                                                                -1, -1, -1, 0, 0, currentSeq + 1, 0)
                        End If
                        If Not dsNextLevel Is Nothing Then
                            If dsNextLevel.Tables(0).Rows.Count > 0 Then
                                ' Only the first row's DesignationID is taken as the next
                                ' designation.
                                iNTPId = dsNextLevel.Tables(0).Rows(0).Item("DesignationID")
                            Else
                                ' When showAlertMsg is positive, a missing workflow row produces
                                ' the longer administrator message instead of the short one.
                                If Val(Config_Session.GetConfigValue("showAlertMsg")) > 0 Then
                                    RadAjaxManager1.Alert("Work flow of created proposal not added in application. Please contact to administator")
                                Else
                                    RadAjaxManager1.Alert("Please Add Work Flow.")
                                End If
                                Exit Select
                            End If
                        Else
                            RadAjaxManager1.Alert("Please Add Work Flow.")
                            Exit Select
                        End If
                        '--------------
                        Dim dtPostEmp As New DataTable()
                        Dim objBpostEmp As New CoServer.MstPostArea()
                        ' The send and its SMS run inside a transaction scope that is completed
                        ' only after both. Leaving through Exit Select disposes the scope without
                        ' calling Complete, so nothing enlisted in it is committed.
                        Using my_scope As New System.Transactions.TransactionScope()
                            ' Client-specific setups take employees from the office in the HOID
                            ' setting; others use the proposal's creating office. Only the first
                            ' employee row receives the proposal, addressed as PostID-PersonID.
                            If hidClientSpecific.Value = 1 Then
                                dtPostEmp = objBpostEmp.getListOfEmp(Val(Config_Session.GetConfigValue("HOID")), _
                                                                    iNTPId).Tables(0)
                            Else
                                dtPostEmp = objBpostEmp.getListOfEmp(Val(hidCreatedOfficeId.Value),
                                                                     iNTPId).Tables(0)
                            End If
                            If dtPostEmp.Rows.Count = 0 Then
                                RadAjaxManager1.Alert("No employee is mapped to the next level of work flow.")
                                Exit Select
                            End If
                            BPAMSCommon.sendProposal(BPAMSCommon.enSendProposal.iSend,
                                             Val(MessageID), FlowId,
                                        dtPostEmp.Rows(0).Item("PostID") & "-" & dtPostEmp.Rows(0).Item("PersonID"),
                                             iNTPId,
                                         "File Submitted", 1)
                            ' The SMS runs inside the scope before Complete. sendSMS swallows its
                            ' own errors, so a failed notification does not prevent the commit.
                            If Val(Config_Session.GetConfigValue("SendSMSOnSubmitToCorporation")) > 0 Then
                                sendSMS(ProposalId, CInt(Val(Config_Session.GetConfigValue("SendSMSOnSubmitToCorporation"))))
                            Else
                                sendSMS(ProposalId)
                            End If
                            my_scope.Complete()
                            ' The confirmation text and mode travel in the query string of the
                            ' list page that the client opens through clkSendFromArc. iVal is
                            ' fixed at 2.
                            Dim szError As String = "This Proposal is Sent to Corporation. Please refer the file no. " & hidTempFileNo.Value & " for future reference."
                            Dim sEval As String = "../../Bpams.common/CommonPages/TG_PLst.aspx?error=" & szError & "&mode=" & mode & "&iVal=" & 2
                            RadAjaxManager1.ResponseScripts.Add("clkSendFromArc('" & sEval & "');")
                        End Using
                        '-------------

                    Else
                        RadAjaxManager1.ResponseScripts.Add("ClkSendProposal();")
                    End If
                Else
                    RadAjaxManager1.ResponseScripts.Add("showAllToolBar();")
                End If
            ' Copies every attachment of the record in hidReferenceId into this proposal's folder,
            ' then reloads the page. A failure while copying alerts and skips the reload; files
            ' already copied stay in place. Nothing happens when hidReferenceId is not positive.
            Case "AttachMultipleFiles"
                If Val(hidReferenceId.Value) > 0 Then
                    Dim sSubFolderPath As String = ""
                    sSubFolderPath = hidPath.Value

                    Dim objUpload As New BPAMSCommon
                    Try
                        Dim objRecord_Attachments As New CSWorkFlow.Record_Attachments
                        Dim dsAttachments As DataSet = objRecord_Attachments.GetRecordAttachment(Val(hidReferenceId.Value), 2, "1")
                        If Not dsAttachments Is Nothing Then
                            If dsAttachments.Tables(0).Rows.Count > 0 Then
                                For Each drAttch As DataRow In dsAttachments.Tables(0).Rows
                                    setRecordAttachFile(objRecord_Attachments, drAttch.Item("AttachID"), drAttch.Item("Attachment").ToString(), sSubFolderPath)
                                Next
                            End If
                        End If
                    Catch ex As Exception
                        RadAjaxManager1.Alert("Attachments could not be copied.")
                        Exit Select
                    End Try

                    RadAjaxManager1.ResponseScripts.Add("window.location.reload();")
                End If
            ' Resubmission is offered in three cases: documents have mistakes, a site appointment
            ' is fixed, or the drawing is in one of the listed states or verified with errors. Any
            ' raised flag sends the client to the configured Resubmit page with all three flags
            ' and the message id in the query string. When no flag is raised, the user gets an
            ' alert.
            Case "Resubmit"
                Dim objState As New BP_Proposal_Status
                objState.GetByProcessID(ProposalId)
                hidDocStatus.Value = 0
                hidDwgStatus.Value = 0
                hidSiteStatus.Value = 0
                Dim objBProjectDetails As New B_ProjectDetails
                objBProjectDetails.GetDetailById(1, ProposalId)
                If objState.DocSubStatus = PRCommon.enHardDocStatus.Which_has_mistake Then
                    hidDocStatus.Value = 1
                End If
                If objState.SiteSubStatus = PRCommon.enSiteVisitStatus.Siteappointmentfixed Then
                    hidSiteStatus.Value = 1
                End If
                If objState.DwgSubStatus = PRCommon.enScrutinyDwReceived.Structure_Drawing_Generated Or objState.DwgSubStatus = PRCommon.enScrutinyDwReceived.Structure_Drawing_Aprroval Or objState.DwgSubStatus = PRCommon.enScrutinyDwReceived.DCPR_Objection _
                    Or objState.DwgSubStatus = PRCommon.enScrutinyDwReceived.DCPR_Initial_approval_Given Or objState.DwgSubStatus = PRCommon.enScrutinyDwReceived.Draft_Demand_Generated Or objState.DwgSubStatus = PRCommon.enScrutinyDwReceived.Objection_Raised _
                    Or objState.DwgVerifyState = PRCommon.enDwgVerificationStatus.VerifiedWithErr Then
                    hidDwgStatus.Value = 1
                End If
                ' Example: documents fine, site appointment fixed, drawing in none of the listed
                ' states gives flags 0, 1 and 0, so the client is redirected.
                If hidDocStatus.Value = 1 Or hidSiteStatus.Value = 1 Or hidDwgStatus.Value = 1 Then
                    Dim sUrl As String = BPAMSCommon.getClientPath("Resubmit", 27, 0) & "sDocStatus=" & hidDocStatus.Value & "&sSiteStatus=" & hidSiteStatus.Value & "&sDwgStatus=" & hidDwgStatus.Value & "&iID=" & MessageID
                    RadAjaxManager1.ResponseScripts.Add("redirect('" & sUrl & "');")
                Else
                    RadAjaxManager1.Alert("You cannot Resubmit now.")
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Copies one attachment into Proposal\sNewPath under the upload root and records the new
    ''' relative path on the attachment. sSourcePath is also taken as relative to the upload root. A
    ''' destination outside the Proposal folder returns without copying. The folder is created when
    ''' missing, and an existing file of the same name is overwritten. Errors are rethrown to the
    ''' caller.
    ''' </summary>
    Public Sub setRecordAttachFile(ByVal objRecord_Attachments As CSWorkFlow.Record_Attachments, ByVal iAttachID As Integer, ByVal sSourcePath As String, ByVal sNewPath As String)
        Try
            Dim sDestPath, sShortName As String
            Dim strFilename As String = "_"
            ' This local sPath shadows the control's sPath property inside the method.
            Dim sPath As String = Config_Session.UploadedFilePhysicalPath
            Dim sNewDirName As String = "Proposal\" & sNewPath
            If Not IsInsideProposalFolder(sNewPath) Then
                Exit Sub
            End If
            sDestPath = sPath & sNewDirName
            sSourcePath = sPath & sSourcePath
            If (System.IO.Directory.Exists(sDestPath) = False) Then
                System.IO.Directory.CreateDirectory(sDestPath)
            End If
            strFilename = System.IO.Path.GetFileName(sSourcePath)
            ' When SetPDFByFileNo is "1", the segment after the first "$_$" becomes the file name.
            ' Example: "F12$_$plan.pdf" becomes "plan.pdf". With two separators, "a$_$b$_$c" keeps
            ' only "b". A name without the separator is left unchanged.
            If Config_Session.GetConfigValue("SetPDFByFileNo") = "1" Then
                Dim strArray() As String = Split(strFilename, "$_$")
                If strArray.Length > 1 Then
                    strFilename = strArray(1).ToString
                End If
            End If
            sShortName = sNewDirName & "\" & strFilename
            sDestPath = sDestPath & "\" & strFilename
            System.IO.File.Copy(sSourcePath, sDestPath, True)
            ' The stored path is the short form relative to the upload root, such as
            ' Proposal\folder\plan.pdf, not the physical path.
            objRecord_Attachments.UpdateRecordVitualPath(iAttachID, sShortName)
        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Resolves both the base Proposal folder and the combined sub path to full paths, then checks
    ''' that the second starts with the first, ignoring case. Example: a sub path of "..\other"
    ''' resolves beside Proposal and yields False. An invalid path makes GetFullPath throw, which
    ''' also yields False.
    ''' </summary>
    Private Function IsInsideProposalFolder(ByVal sSubPath As String) As Boolean
        Try
            Dim sBase As String = System.IO.Path.GetFullPath(Config_Session.UploadedFilePhysicalPath & "Proposal\")
            Dim sFull As String = System.IO.Path.GetFullPath(Config_Session.UploadedFilePhysicalPath & "Proposal\" & sSubPath)
            Return sFull.StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True when oDocId equals one of the first ten entries of ArrDesigId; later entries
    ''' are never compared. Example: a setting of "4#9" splits into two entries and both are
    ''' checked, while an eleventh entry would be ignored. Each string entry is compared with the
    ''' object id through implicit conversion.
    ''' </summary>
    Private Function IsOwnerShipDoc(ByVal ArrDesigId() As String, ByVal oDocId As Object) As Boolean
        For j As Integer = 0 To Math.Min(ArrDesigId.Length, 10) - 1
            If ArrDesigId(j) = oDocId Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Sends the proposal notification through sendNotificationByXML. It passes the applicant's
    ''' mobile and email, the owner's contact number and email, today's date and the site Field2
    ''' value. The file number is the temporary one until a permanent number exists. Nothing is sent
    ''' unless SMSByXML is 1. Every exception is swallowed, so a failed notification never stops the
    ''' caller.
    ''' </summary>
    Private Sub sendSMS(ByVal iProposalId As Integer, Optional ByVal app As Integer = 0)
        Try
            Dim oexpert As HRMS.Expert
            Dim objBProjectDetails As New B_ProjectDetails
            Dim strFileNo As String
            Dim sColonyNo As String
            objBProjectDetails.GetDetailById(1, iProposalId)
            oexpert = New HRMS.Expert()
            oexpert.GetExpertByID(objBProjectDetails.ApplicantId)

            Dim CitizenEmailId As String = ""
            Dim sOwnerEmailId As String = ""
            Dim sOwnerNumber As String = oexpert.Mobile
            If Not Trim(oexpert.Email) = "" Then
                CitizenEmailId = oexpert.Email
            End If
            If Not Trim(objBProjectDetails.Owner_EmailId) = "" Then
                sOwnerEmailId = Trim(objBProjectDetails.Owner_EmailId)
            End If

            If Trim(objBProjectDetails.FileNo) = "" Then
                strFileNo = objBProjectDetails.TempNo
            Else
                strFileNo = objBProjectDetails.FileNo
            End If

            Dim objSiteInformation As B_SiteInformation
            ' sColonyNo stays Nothing when the proposal id is not positive or the loaded site
            ' information has no positive ProposalId.
            If iProposalId > 0 Then
                objSiteInformation = New B_SiteInformation
                objSiteInformation.GetSiteInformationById(iProposalId)
                With objSiteInformation
                    If .ProposalId > 0 Then
                        sColonyNo = .Field2
                    End If
                End With
            End If

            If Val(Config_Session.GetConfigValue("SMSByXML")) = 1 Then
                ' Template choice depends on chkCondWhileSendSMS. When it is on, app values 1 and
                ' 2 pass through and anything else, including the default 0, uses 12. When it is
                ' off, app is ignored and the SendSmsOnGenerateFileNo setting picks 7 or 1.
                ' Example: Send passes the SendSMSOnSubmitToCorporation value; if that is 2 and
                ' the setting is on, template 2 goes out.
                If Val(Config_Session.GetConfigValue("chkCondWhileSendSMS")) > 0 Then
                    Select Case app
                        Case 1
                            BPAMSCommon.sendNotificationByXML(1, strFileNo, fnCommon.convertdate(Now.Date), "", "", oexpert.Mobile, objBProjectDetails.Owner_ContactNo, "", CitizenEmailId, sOwnerEmailId, "", sColonyNo, iProposalId)
                        Case 2
                            BPAMSCommon.sendNotificationByXML(2, strFileNo, fnCommon.convertdate(Now.Date), "", "", oexpert.Mobile, objBProjectDetails.Owner_ContactNo, "", CitizenEmailId, sOwnerEmailId, "", sColonyNo, iProposalId)
                        Case Else
                            BPAMSCommon.sendNotificationByXML(12, strFileNo, fnCommon.convertdate(Now.Date), "", "", oexpert.Mobile, objBProjectDetails.Owner_ContactNo, "", CitizenEmailId, sOwnerEmailId, "", sColonyNo, iProposalId)
                    End Select
                Else
                    If Val(Config_Session.GetConfigValue("SendSmsOnGenerateFileNo")) > 0 Then
                        BPAMSCommon.sendNotificationByXML(7, strFileNo, fnCommon.convertdate(Now.Date), "", "", oexpert.Mobile, objBProjectDetails.Owner_ContactNo, "", CitizenEmailId, sOwnerEmailId, "", sColonyNo, iProposalId)
                    Else
                        BPAMSCommon.sendNotificationByXML(1, strFileNo, fnCommon.convertdate(Now.Date), "", "", oexpert.Mobile, objBProjectDetails.Owner_ContactNo, "", CitizenEmailId, sOwnerEmailId, "", sColonyNo, iProposalId)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' The check passes only when the project's owner name is non-blank.
    ''' </summary>
    Public Function OwnerInfoValid(ByVal ProposalID As Long) As String
        Dim ownerInvalidMsg As String = ""
        Dim objBProjectDetails As New B_ProjectDetails
        objBProjectDetails.GetDetailById(1, ProposalID)
        With objBProjectDetails
            If Trim(.OwnerName) = "" Then
                Return False
            End If
        End With
        Return True
    End Function
    ''' <summary>
    ''' Decides by designation whether the current user may send the proposal on. Checks run in
    ''' sequence and most are guarded by the result so far, so Msg usually holds the first failure
    ''' and is alerted once at the end. The site photograph and discretion checks instead respond
    ''' directly and leave early. The MSID designation, and any designation matching no Case, pass.
    ''' </summary>
    Private Function ChkSendCondition() As Boolean
        Dim Msg As String = ""
        Dim dsDefaultDocs As New DataTable
        Dim objBProjectDetails As New B_ProjectDetails
        objBProjectDetails.GetDetailById(1, ProposalId)

        ChkSendCondition = True
        Dim objBProposalChecklist As New NT_DocumentMaster
        ' This inward checklist result is reused in two branches with opposite readings. In the
        ' architect branch without AttachAllMandatoryDocuments, an empty result fails. In the
        ' single-window branch, a non-empty result fails.
        dsDefaultDocs = objBProposalChecklist.GetDocumentCheckList(Trim(Casetype), NT_DocumentMaster.DocumentType.Inward, ProposalId, False, 0, NT_DocumentMaster.DocumentGroup.None, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, True, True, enMsgSource.Inward, True, False, False, True).Tables(0)

        Select Case Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID)
            ' Architect and license engineer checks, in order: plot details, owner name, and an
            ' approved AutoCAD drawing unless case type is 3. Then the structural drawing if
            ' ShowStructDwg is on, documents, client attachments, land area rows and area values.
            ' Last come building details, a generated demand note and, in client setups,
            ' supervisor data for larger built-up areas.
            Case Val(Config_Session.GetConfigValue("ArchitectID")), Val(Config_Session.GetConfigValue("LicenseEngineerIDs"))
                ' With GenerateChallen on, plot details count as present when PlotArea is
                ' non-zero. With it off, a plot record whose ProposalId is at least 1 is required.
                If Val(Config_Session.GetConfigValue("GenerateChallen")) > 0 Then
                    Dim objBColonyPlots1 As New B_Colony_Plots
                    objBColonyPlots1.GetPlotDetails(0, ProposalId)
                    With objBColonyPlots1
                        If Not .PlotArea = 0 Then
                            ChkSendCondition = True
                        Else
                            ChkSendCondition = False
                            Msg = "Please Add Plot Details."
                        End If
                    End With
                Else
                    If ChkSendCondition = True Then
                        Dim objBColonyPlots As New B_Colony_Plots
                        objBColonyPlots.GetPlotDetails(0, ProposalId)
                        If Not objBColonyPlots Is Nothing Then
                            If objBColonyPlots.ProposalId < 1 And ChkSendCondition = True Then
                                ChkSendCondition = False
                                Msg = "Please Add Plot Details."
                            Else
                                ChkSendCondition = True
                            End If
                        End If
                    End If
                End If
                If ChkSendCondition = True Then
                    If OwnerInfoValid(ProposalId) = False Then
                        ChkSendCondition = False
                        Msg = "Please fill applicant information !"
                    Else
                        ChkSendCondition = True
                    End If
                End If

                If ChkSendCondition = True Then
                    If Not Trim(Casetype) = 3 Then
                        Dim dtDrawing As DataTable
                        dtDrawing = VMsgDocument.GetApprovedDrawing(MessageID).Tables(0)
                        If dtDrawing.Rows.Count = 0 Then
                            ChkSendCondition = False
                            Msg = "Please Attach AutoCAD File."
                        Else
                            ChkSendCondition = True
                        End If
                    Else
                        ChkSendCondition = True
                    End If
                End If
                If Val(Config_Session.GetConfigValue("ShowStructDwg")) > 0 Then
                    If ChkSendCondition = True Then
                        Dim objCRecord_Attachments As New CSWorkFlow.Record_Attachments
                        Dim dt1 As New DataTable
                        dt1 = objCRecord_Attachments.GetRecordAttachment(MessageID, 6, "1").Tables(0)

                        If dt1.Rows.Count > 0 Then
                            ChkSendCondition = True
                        Else
                            Msg = "Please Attach Structural Drawing File."
                            ChkSendCondition = False
                        End If
                    End If
                End If
                ' With AttachAllMandatoryDocuments on, the number of rows returned for all
                ' document types must equal the configured total exactly. Case type 16 uses
                ' RegularizationCaseOfMandatoryDocuments; other case types use
                ' TotalNumberOfMandatoryDocuments. Example: a total of 5 fails with 4 rows, and
                ' would fail with 6.
                If Val(Config_Session.GetConfigValue("AttachAllMandatoryDocuments")) > 0 Then
                    Dim dtTable1 As New DataTable
                    If ChkSendCondition = True Then
                        dtTable1 = objBProposalChecklist.GetDocumentCheckList(Trim(Casetype), NT_DocumentMaster.DocumentType.All, ProposalId, False, 0, NT_DocumentMaster.DocumentGroup.None, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", -1, True, True, enMsgSource.Inward, False, True, False, True).Tables(0)
                        If objBProjectDetails.CaseType = 16 Then
                            If Not dtTable1.Rows.Count = Val(Config_Session.GetConfigValue("RegularizationCaseOfMandatoryDocuments")) Then
                                ChkSendCondition = False
                                Msg = "Please submit all mandatory documents."

                            End If
                        Else
                            If Not dtTable1.Rows.Count = Val(Config_Session.GetConfigValue("TotalNumberOfMandatoryDocuments")) Then
                                ChkSendCondition = False
                                Msg = "Please submit all mandatory documents."
                            End If
                        End If

                    End If
                    ' Project types 1, 2 and 26 also need every optional document listed under
                    ' Form2a_MandatoryDoc attached. The first row with AttachedFlag 0 names the
                    ' missing document in the message. If the attached-list query returns no rows,
                    ' the check fails anyway. The full optional list is then read only to name the
                    ' first unattached document.
                    If objBProjectDetails.ProjectType = 1 Or objBProjectDetails.ProjectType = 2 Or objBProjectDetails.ProjectType = 26 Then
                        If ChkSendCondition = True Then
                            Dim objBProposalChecklists As New NT_DocumentMaster
                            dtTable1 = objBProposalChecklists.GetAttachedDocumentCheckListById(Trim(Casetype), NT_DocumentMaster.DocumentType.Optional1, ProposalId, False, 0, NT_DocumentMaster.DocumentGroup.None, Config_Session.GetConfigValue("Form2a_MandatoryDoc"), "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, -1, False, True, False, True).Tables(0)
                            If dtTable1.Rows.Count > 0 Then
                                For index As Integer = 0 To dtTable1.Rows.Count - 1
                                    If dtTable1.Rows(index).Item("AttachedFlag") = 0 Then
                                        Msg = "Please attach optional documents " & dtTable1.Rows(index).Item("documentName") & " file."
                                        ChkSendCondition = False
                                        Exit For
                                    End If
                                Next
                            Else
                                ChkSendCondition = False
                                Dim objBProposalChecklists1 As New NT_DocumentMaster
                                dtTable1 = New DataTable
                                dtTable1 = objBProposalChecklists1.GetDocumentCheckList(Trim(Casetype), NT_DocumentMaster.DocumentType.Optional1, -1, False, 0, NT_DocumentMaster.DocumentGroup.None, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, -1, False, True, False, True, 0, Config_Session.GetConfigValue("Form2a_MandatoryDoc")).Tables(0)
                                If dtTable1.Rows.Count > 0 Then
                                    For index As Integer = 0 To dtTable1.Rows.Count - 1
                                        If dtTable1.Rows(index).Item("attachedFlag") = 0 Then
                                            Msg = "Please attach optional documents " & dtTable1.Rows(index).Item("documentName") & " file."
                                            Exit For
                                        End If
                                    Next
                                Else
                                    Msg = "Please attach optional documents file."
                                End If
                            End If
                        End If
                    End If
                Else
                    If ChkSendCondition = True Then
                        If dsDefaultDocs.Rows.Count = 0 Then
                            ChkSendCondition = False
                            Msg = "Please attach documents file."
                        Else
                            ' Ownership check, run when OwnerShipDocChkId is set. At least one
                            ' ownership document must be attached, and every other document must
                            ' be attached too. Example: with ids "4#9", document 9 attached and
                            ' one other document unattached gives iaccept 1 and iNo 1, so the
                            ' check fails. An exception inside leaves the earlier result
                            ' unchanged.
                            Try
                                If Trim(Config_Session.GetConfigValue("OwnerShipDocChkId")) = "" Then
                                    ChkSendCondition = True
                                Else
                                    Dim iaccept, ireject, iNo As Integer
                                    iaccept = 0
                                    ireject = 0
                                    iNo = 0
                                    Dim objDocument As New NT_DocumentMaster
                                    Dim dtLorretor As DataTable
                                    dtLorretor = New DataTable
                                    dtLorretor = objBProposalChecklist.GetDocumentCheckList(Trim(objBProjectDetails.CaseType), NT_DocumentMaster.DocumentType.All, ProposalId, False, 0, NT_DocumentMaster.DocumentGroup.None, -1, "sortid", System.Windows.Forms.SortOrder.Ascending, False, True, enMsgSource.Inward, False, True, False, True).Tables(0)
                                    Dim ArrDesigId() As String = Split(Config_Session.GetConfigValue("OwnerShipDocChkId"), "#")

                                    For i As Integer = 0 To dtLorretor.Rows.Count - 1
                                        If IsOwnerShipDoc(ArrDesigId, dtLorretor.Rows(i).Item("DocumentID")) Then
                                            If dtLorretor.Rows(i).Item("AttachedFlag") = 1 Then
                                                iaccept = 1
                                            End If
                                        ElseIf dtLorretor.Rows(i).Item("AttachedFlag") = 0 Then
                                            iNo = iNo + 1
                                        End If
                                    Next
                                    If iaccept = 1 Then

                                        ChkSendCondition = True
                                        If iNo = 0 Then
                                            ChkSendCondition = True
                                        Else
                                            ChkSendCondition = False
                                            Msg = "Please attach documents file."
                                        End If
                                    Else
                                        ChkSendCondition = False
                                        Msg = "Please attach documents file."
                                    End If
                                End If

                            Catch ex As Exception
                                Dim s As String = ex.Message
                            End Try
                        End If
                    End If
                End If

                ' In client setups CheckAttach requires each inward checklist document to have at
                ' least one attachment record.
                If Val(hidClientSpecific.Value) > 0 And ChkSendCondition = True Then
                    ChkSendCondition = CheckAttach()
                    If ChkSendCondition = False Then
                        Msg = "Please attach documents file."
                    End If
                End If

                ' At least one land area row must exist; a Nothing result also fails.
                If ChkSendCondition = True Then
                    Dim objCALRERAAreaDetails As New CALRERAAreaDetails
                    Dim dsTable As DataSet
                    dsTable = objCALRERAAreaDetails.GetCALRERAAreaDetails(ProposalId)
                    If Not dsTable Is Nothing Then
                        If dsTable.Tables(0).Rows.Count = 0 Then
                            ChkSendCondition = False
                            Msg = "Please Add Land Area Details."
                        Else
                            ChkSendCondition = True
                        End If
                    Else
                        ChkSendCondition = False
                        Msg = "Please Add Land Area Details."
                    End If

                End If
                If ChkSendCondition = True Then
                    If Val(Config_Session.GetConfigValue("ChkAreaDetailValidation")) > 0 Then
                        Dim objCALRERAAreaDetails As New CALRERAAreaDetails
                        Dim dttable As DataTable
                        dttable = objCALRERAAreaDetails.GetCALRERAAreaDetails(ProposalId).Tables(0)

                        ' Each area row needs at least one of the listed area fields non-zero. The
                        ' first row with all of them zero fails the check and ends the loop. An
                        ' empty table passes here, because the block above already fails when
                        ' there are no rows.
                        If dttable.Rows.Count > 0 Then
                            For iRow As Integer = 0 To dttable.Rows.Count - 1
                                If Val(dttable.Rows(iRow).Item("ExtractArea_7_12")) <> "0" Or Val(dttable.Rows(iRow).Item("B_FormArea")) <> "0" Or Val(dttable.Rows(iRow).Item("SaleAgreement")) <> "0" Or Val(dttable.Rows(iRow).Item("EncumbranceCertificate")) <> "0" Or _
                                   Val(dttable.Rows(iRow).Item("PAH_Area")) <> "0" Or Val(dttable.Rows(iRow).Item("SketchArea")) <> "0" Or Val(dttable.Rows(iRow).Item("EstateSketch")) <> "0" Or Val(dttable.Rows(iRow).Item("Namuna")) <> "0" Or _
                                   Val(dttable.Rows(iRow).Item("Old_SanctionArea")) <> "0" Or Val(dttable.Rows(iRow).Item("TenementCertificate")) <> "0" Or Val(dttable.Rows(iRow).Item("DevelopmentAgreement")) <> "0" Or Val(dttable.Rows(iRow).Item("DevelopmentAgreement")) <> "0" Or _
                                   Val(dttable.Rows(iRow).Item("PartPlan_ZoningArea")) <> "0" Or Val(dttable.Rows(iRow).Item("TILR_Measuring_Map")) <> "0" Or Val(dttable.Rows(iRow).Item("GHBSketch")) <> "0" Then
                                    ChkSendCondition = True
                                Else
                                    ChkSendCondition = False
                                    Msg = "Please add Any one area details value"
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                End If
                ' With AddBdgDetailCondition on, project types 1, 2, 20 and 26 skip the building
                ' requirement. All other types, and every type when the setting is off, need at
                ' least one building record.
                If ChkSendCondition = True Then
                    '   start--TO add a bdg or not as per case type in Y:Y or N:N 
                    Dim objBProjectDetails1 As New B_ProjectDetails
                    Dim objBProjectBuildings As New B_ProjectBuildings
                    objBProjectDetails1.GetDetailById(1, ProposalId)
                    If Val(Config_Session.GetConfigValue("AddBdgDetailCondition")) > 0 Then
                        If objBProjectDetails1.ProjectType = 1 Or objBProjectDetails1.ProjectType = 2 Or objBProjectDetails1.ProjectType = 26 Or objBProjectDetails1.ProjectType = 20 Then
                            ChkSendCondition = True
                        Else
                            Dim dsBuilding As DataSet = objBProjectBuildings.GetAllProjectBuildings(-1, ProposalId)
                            If Not dsBuilding Is Nothing Then
                                If dsBuilding.Tables(0).Rows.Count = 0 Then
                                    ChkSendCondition = False
                                    Msg = "Please Add Building Details."
                                Else
                                    ChkSendCondition = True
                                End If
                            Else
                                ChkSendCondition = False
                                Msg = "Please Add Building Details."
                            End If
                        End If
                    Else
                        Dim dsBuilding As DataSet = objBProjectBuildings.GetAllProjectBuildings(-1, ProposalId)
                        If Not dsBuilding Is Nothing Then
                            If dsBuilding.Tables(0).Rows.Count = 0 Then
                                ChkSendCondition = False
                                Msg = "Please Add Building Details."
                            Else
                                ChkSendCondition = True
                            End If
                        Else
                            ChkSendCondition = False
                            Msg = "Please Add Building Details."
                        End If
                    End If
                End If

                If ChkSendCondition = True Then
                    ' With GenerateChallen on, a demand note challan in Generated status must
                    ' exist up to the current time.
                    If Val(Config_Session.GetConfigValue("GenerateChallen")) > 0 Then
                        Dim objPropChallans As New B_ProposalChallans
                        Dim dsDemand As New DataSet
                        Dim dsCalc As New DataSet
                        dsDemand = objPropChallans.GetChallanRecordByProposalId(ProposalId, -1, clsEnums.enChallanType.DemandNote, New Date(1900, 1, 1), Now, clsEnums.enChallanStatus.Generated)
                        If dsDemand.Tables(0).Rows.Count > 0 Then
                            ChkSendCondition = True
                        Else
                            Msg = "Please Process Demand Note."
                            ChkSendCondition = False
                        End If

                    End If
                End If
                ' In client setups, a plot with total built-up area of 1000 or more also needs a
                ' LandlineNumber other than "0" and a FormNo other than a single space.
                If ChkSendCondition = True And Val(hidClientSpecific.Value) = 1 Then
                    Dim objBColonyPlots As New B_Colony_Plots
                    objBColonyPlots.GetPlotDetails(0, ProposalId)
                    If objBColonyPlots.TotalBuiltupArea < 1000 Then
                        ChkSendCondition = True
                    Else
                        If objBProjectDetails.LandlineNumber = "0" Or objBProjectDetails.FormNo = " " Then
                            ChkSendCondition = False
                            Msg = "Builtup area is above 999.99, so please fill both supervisor information."
                        End If
                    End If
                End If
            ' Single-window checks, in order: hard copies received, no outstanding inward
            ' documents, a permanent file number and a challan. Then: no challan row with
            ' PaymentStatus "0", an acknowledgement number, and notesheet remarks when
            ' ChkNotesheetConditionforInward is on. Unlike the other cases, this one compares the
            ' raw setting without Val.
            Case Config_Session.GetConfigValue("singlewin")
                ChkSendCondition = True
                Dim objProposalStatus As New BP_Proposal_Status
                objProposalStatus.GetByProcessID(ProposalId)
                If objProposalStatus.DocSubStatus = PRCommon.enHardDocStatus.Not_Received Then
                    ChkSendCondition = False
                    Msg = "Hard copies Not received."
                Else
                    If dsDefaultDocs.Rows.Count > 0 Then
                        ChkSendCondition = False
                        Msg = "All attached documents are not received."
                    Else
                        If objBProjectDetails.FileNo.Trim = "" Then
                            ChkSendCondition = False
                            Msg = "Please generate the permanent Number."
                        End If
                    End If
                End If
                'challan created or not
                If ChkSendCondition = True Then
                    If bchkChallanCreation(Val(ProposalId)) = True Then
                        ChkSendCondition = True
                    Else
                        Msg = "Please create challan."
                        ChkSendCondition = False
                    End If
                End If
                'chk payment fees
                If ChkSendCondition = True Then
                    If bchkPaymentStatus(Val(ProposalId)) = True Then
                        Msg = "Please Pay Challan."
                        ChkSendCondition = False
                    Else
                        ChkSendCondition = True
                    End If
                End If

                If ChkSendCondition = True Then
                    If Trim(objProposalStatus.AcknowlegementNo) = "" Then
                        Msg = "Please issue Acknowledgement Letter."
                        ChkSendCondition = False
                    End If
                End If
                If ChkSendCondition = True Then
                    If Val(Config_Session.GetConfigValue("ChkNotesheetConditionforInward")) > 0 Then
                        Dim objBScrutinyRemarks As New B_ScrutinyRemarks
                        Dim dttable As DataTable
                        ' Only the first remark row is examined, and its Remarks text must be
                        ' non-blank.
                        dttable = objBScrutinyRemarks.GetScrutinyRemarks(Val(MessageID), clsEnums.enRemarksType.NoteSheet, Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID), -1, -1, CStr(Val(FlowId)))
                        If dttable.Rows.Count > 0 Then
                            If Not Trim(dttable.Rows(0).Item("Remarks")) = String.Empty Then
                                ChkSendCondition = True
                            Else
                                ChkSendCondition = False
                                Msg = "Please Add NoteSheet Remarks."
                            End If
                        Else
                            ChkSendCondition = False
                            Msg = "Please Add NoteSheet Remarks."
                        End If
                    Else
                        ChkSendCondition = True
                    End If
                End If

            ' Junior engineers and additional assistant engineers. A closed message needs only
            ' ChallanDetail and a CC number. An open one needs verified documents, then, unless
            ' case type is 3, AutoDCR reports, Scrutiny Done, a site visit and sanction plot data.
            ' After that come challan checks, and photographs plus discretion unless
            ' HideSiteVisitPhotographAlert is on. ChkNotesheetConditionforAAE adds remarks, saved
            ' photographs and rate description.
            Case Val(Config_Session.GetConfigValue("JuniorEngineer")), Val(Config_Session.GetConfigValue("AdditionalAssistantEngineer"))
                Dim objBMsgDocument As New VMsgDocument
                objBMsgDocument.GetDocumentById(MessageID)
                Dim objBColony_Plots As New B_Colony_Plots

                ChkSendCondition = True
                ' For a closed message only the challan settlement and CC number checks apply.
                If objBMsgDocument.State = clsMsgCommon.MsgState.Closed Then
                    'checkl change for Join enginer challan
                    If ChkSendCondition = True Then
                        ChkSendCondition = ChallanDetail()
                        If ChkSendCondition = False Then
                            Msg = "Please Pay Challan Fees."
                        End If
                    End If
                    'code for CC no genration check and approval
                    If ChkSendCondition = True Then
                        Dim objCALRERASanctionDetails As New CALRERASanctionDetails
                        objCALRERASanctionDetails.GetSanctionDetailsRecord(ProposalId)
                        ' The CC number comes from the sanction details record, and an empty CCNO
                        ' blocks sending.
                        If objCALRERASanctionDetails.CCNO = "" Then
                            ChkSendCondition = False
                            Msg = "Please generate CC No. while click on Generate PDF Plan button."
                        End If
                    End If
                Else
                    Dim objStatus As New BP_Proposal_Status
                    objStatus.GetByProcessID(ProposalId)
                    Dim objBTCommon As New BPAMSCommon

                    ' This query is re-run with different flags from the shared checklist above.
                    ' Any row here means documents are still unverified; ChkVerifyDocument uses
                    ' the same query.
                    dsDefaultDocs = objBProposalChecklist.GetDocumentCheckList(Trim(Casetype), NT_DocumentMaster.DocumentType.Inward, ProposalId, False, 0, NT_DocumentMaster.DocumentGroup.None, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, True, True, enMsgSource.Inward, False, True, True, False).Tables(0)
                    If dsDefaultDocs.Rows.Count > 0 Then
                        ChkSendCondition = False
                        Msg = "All attached documents are not verified."
                    Else
                        ChkSendCondition = True
                    End If

                    If Not Casetype = 3 Then
                        If ChkSendCondition = True Then
                            If Val(hidClientSpecific.Value) > 0 Then
                                If objBProjectDetails.ProjectType = 1 Or objBProjectDetails.ProjectType = 2 Or objBProjectDetails.ProjectType = 20 Or objBProjectDetails.ProjectType = 26 Then
                                    ChkSendCondition = CheckClientAutoDCRReport(objBProjectDetails.FolderPath)
                                Else
                                    ChkSendCondition = CheckAutoDCRReports(objBProjectDetails.FolderPath)
                                End If
                            Else
                                ChkSendCondition = CheckAutoDCRReports(objBProjectDetails.FolderPath)
                            End If
                            If ChkSendCondition = False Then
                                ChkSendCondition = False
                                Msg = "Please Run AutoDCR."
                            Else
                                ChkSendCondition = True
                            End If
                        End If
                        If ChkSendCondition = True Then
                            ChkSendCondition = False
                            ' DwgSubStatus is set to Generated by SrutinyDone, so this check
                            ' passes once that command has run.
                            If Not objStatus.DwgSubStatus = PRCommon.enScrutinyDwReceived.Generated Then
                                ChkSendCondition = False
                                Msg = "Please click on 'Scrutiny Done' button."
                            Else
                                ChkSendCondition = True
                            End If
                        End If

                        If ChkSendCondition = True Then
                            ChkSendCondition = False
                            ' A SiteSubStatus of None blocks sending; any other value passes.
                            If objStatus.SiteSubStatus = PRCommon.enSiteVisitStatus.None Then
                                ChkSendCondition = False
                                Msg = "Site Visit is not Done."
                            Else
                                ChkSendCondition = True
                            End If
                        End If
                    Else
                        ChkSendCondition = True
                    End If

                    If Not Casetype = 3 Then
                        Dim dPlotArea As Double = 0
                        Dim iMode As Integer = 0
                        If ChkSendCondition = True Then
                            ChkSendCondition = False
                            ' Sanction plot data must exist with PlotID above 0 for the check to
                            ' pass.
                            Dim objBSanctionPlots As New B_SanctionPlots
                            objBSanctionPlots.GetSanctionPlots(ProposalId)
                            If Not objBSanctionPlots Is Nothing Then
                                If objBSanctionPlots.PlotID > 0 Then
                                    ChkSendCondition = True
                                    Try
                                        If objBProjectDetails.CaseDept = "DP" Then
                                            dPlotArea = objBSanctionPlots.NetPlotArea
                                            iMode = 1
                                        Else
                                            dPlotArea = objBSanctionPlots.PROP_BUA - objBSanctionPlots.Existing_FSI
                                            If Casetype = 1 Or Casetype = 11 Then
                                                iMode = 2
                                            Else
                                                iMode = 3
                                            End If
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Else
                                    Msg = "Sanction Data is not Available."
                                    ChkSendCondition = False
                                End If
                            Else
                                Msg = "Sanction Data is not Available."
                                ChkSendCondition = False
                            End If


                        End If
                    End If

                    If ChkSendCondition = True Then
                        If bchkChallanCreation(Val(ProposalId)) = True Then
                            ChkSendCondition = True
                        Else
                            Msg = "Please create challan."
                            ChkSendCondition = False
                        End If
                    End If
                    'chk payment fees
                    If ChkSendCondition = True Then
                        ' bchkPayment returns True when some challan row has challanstatus "0".
                        ' Here that blocks sending until the fee memo is published.
                        If bchkPayment(Val(ProposalId)) Then
                            Msg = "Please publish fee memo, before sending it furhter."
                            ChkSendCondition = False
                        Else
                            ChkSendCondition = True
                        End If
                    End If
                    If Val(Config_Session.GetConfigValue("HideSiteVisitPhotographAlert")) > 0 Then
                        ''nothink to do .....
                    Else
                        If ChkSendCondition = True Then
                            Dim objCRecord_Attachments As New CSWorkFlow.Record_Attachments
                            Dim dsNorth As New DataSet
                            Dim dsSouth As New DataSet
                            Dim dsEast As New DataSet
                            Dim dsWest As New DataSet

                            ' Each of four photograph slots must hold at least one record:
                            ' attachment kind 5 with sub keys "1" to "4", named north, south, east
                            ' and west by the alerts. A missing slot alerts directly and returns,
                            ' so the final Msg alert is skipped. A Nothing result lets that slot
                            ' pass.
                            dsNorth = objCRecord_Attachments.GetRecordAttachment(Val(ProposalId), CInt("5"), "1")
                            If Not dsNorth Is Nothing Then
                                If dsNorth.Tables(0).Rows.Count <= 0 Then
                                    RadAjaxManager1.Alert("Please Attach North Site Visit Photographs of size 8*4 inch.")
                                    ChkSendCondition = False
                                    Exit Function
                                End If
                            End If
                            dsSouth = objCRecord_Attachments.GetRecordAttachment(Val(ProposalId), CInt("5"), "2")
                            If Not dsSouth Is Nothing Then
                                If dsSouth.Tables(0).Rows.Count <= 0 Then
                                    RadAjaxManager1.Alert("Please Attach South Site Visit Photographs of size 8*4 inch.")
                                    ChkSendCondition = False
                                    Exit Function
                                End If
                            End If
                            dsEast = objCRecord_Attachments.GetRecordAttachment(Val(ProposalId), CInt("5"), "3")
                            If Not dsEast Is Nothing Then
                                If dsEast.Tables(0).Rows.Count <= 0 Then
                                    RadAjaxManager1.Alert("Please Attach East Site Visit Photographs of size 8*4 inch.")
                                    ChkSendCondition = False
                                    Exit Function
                                End If
                            End If
                            dsWest = objCRecord_Attachments.GetRecordAttachment(Val(ProposalId), CInt("5"), "4")
                            If Not dsWest Is Nothing Then
                                If dsWest.Tables(0).Rows.Count <= 0 Then
                                    RadAjaxManager1.Alert("Please Attach West Site Visit Photographs of size 8*4 inch.")
                                    ChkSendCondition = False
                                    Exit Function
                                End If
                            End If
                        End If
                        ' Any discretion row with status 0 or 1 asks the user, through
                        ' clkMsgDescrition, whether to send anyway. It then returns False at once
                        ' without the standard alert, so the Msg text is never shown.
                        If ChkSendCondition = True Then
                            Dim objDiscretion As New LORRETORDiscretion
                            Dim dsDiscretion As New DataSet
                            dsDiscretion = objDiscretion.getDiscretionAll(Val(ProposalId), -1, 0)
                            For Each dr As DataRow In dsDiscretion.Tables(0).Rows
                                If dr.Item("status") = 0 Or dr.Item("status") = 1 Then
                                    Msg = "This drawing has failed entities, would you still want to send further ? "
                                    ChkSendCondition = False
                                    RadAjaxManager1.ResponseScripts.Add("clkMsgDescrition();")
                                    Return ChkSendCondition
                                Else
                                    ChkSendCondition = True
                                End If
                            Next
                        End If
                    End If

                    If ChkSendCondition = True Then
                        If Val(Config_Session.GetConfigValue("ChkNotesheetConditionforAAE")) > 0 Then
                            Dim objBScrutinyRemarks As New B_ScrutinyRemarks
                            Dim dttable As DataTable
                            dttable = objBScrutinyRemarks.GetScrutinyRemarks(Val(MessageID), clsEnums.enRemarksType.NoteSheet, Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID), -1, -1, CStr(Val(FlowId)))
                            If dttable.Rows.Count > 0 Then
                                If Not Trim(dttable.Rows(0).Item("Remarks")) = String.Empty Then
                                    ChkSendCondition = True
                                Else
                                    ChkSendCondition = False
                                    Msg = "Please Add NoteSheet Remarks."
                                End If
                            Else
                                ChkSendCondition = False
                                Msg = "Please Add NoteSheet Remarks."
                            End If
                            If ChkSendCondition = True Then
                                Dim objRAttachment As New CSWorkFlow.Record_Attachments
                                Dim dttable2 As New DataTable
                                If ProposalId > 0 Then
                                    ' Saved site photographs are confirmed by the first attachment
                                    ' row of kind 4 having an AttachID above 0. A proposal id of 0
                                    ' skips this check.
                                    dttable2 = objRAttachment.GetRecordAttachment(ProposalId, 4, 1, "", ProposalId).Tables(0)
                                    If dttable2.Rows.Count > 0 Then
                                        If Convert.ToInt32(dttable2.Rows(0).Item("AttachID")) > 0 Then
                                            ChkSendCondition = True
                                        Else
                                            ChkSendCondition = False
                                            Msg = "Please save site visit photographs."
                                        End If
                                    Else
                                        ChkSendCondition = False
                                        Msg = "Please save site visit photographs."
                                    End If
                                    dttable2 = Nothing
                                    objRAttachment = Nothing
                                Else
                                    ChkSendCondition = True
                                End If
                            End If
                            If ChkSendCondition = True Then
                                ' The rate description counts as saved when getChallanChecklist
                                ' finds an annexure record for the proposal.
                                If getChallanChecklist(ProposalId) = False Then
                                    ChkSendCondition = False
                                    Msg = "Please Save Rate Description"
                                End If
                            End If
                        End If
                    End If
                End If
            ' Assistant town planner. A closed message passes. Otherwise notesheet remarks are
            ' required. When there are no discretion rows, the plot tests apply: the conditions
            ' that make checkApprovalAthority return False for this designation are exactly those
            ' that fail here. Keep the two methods in step when changing either.
            Case Val(Config_Session.GetConfigValue("AssistantTownPlanning"))
                Dim objBMsgDocument As New VMsgDocument
                objBMsgDocument.GetDocumentById(MessageID)
                If objBMsgDocument.State = clsMsgCommon.MsgState.Closed Then
                    ChkSendCondition = True
                Else
                    Dim objBScrutinyRemarks As New B_ScrutinyRemarks
                    Dim dtNoteSheet As DataTable

                    dtNoteSheet = objBScrutinyRemarks.GetScrutinyRemarks(Val(MessageID), clsEnums.enRemarksType.NoteSheet, Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID), -1, -1, CStr(Val(FlowId)))
                    If dtNoteSheet.Rows.Count > 0 Then
                        If Not Trim(dtNoteSheet.Rows(0).Item("Remarks")) = String.Empty Then
                            ChkSendCondition = True
                        Else
                            ChkSendCondition = False
                            Msg = "Please Add NoteSheet Remarks."
                        End If
                    Else
                        ChkSendCondition = False
                        Msg = "Please Add NoteSheet Remarks."
                    End If
                    'code for discritioning
                    If ChkSendCondition = True Then
                        Dim objDiscretion As New LORRETORDiscretion
                        Dim dsDiscretion As New DataSet

                        dsDiscretion = objDiscretion.getDiscretionAll(Val(ProposalId), -1, 0)
                        If dsDiscretion.Tables(0).Rows.Count > 0 Then
                            ChkSendCondition = True
                        Else
                            Dim objBColony As New B_Colony_Plots
                            objBColony.GetPlotDetails(0, Val(ProposalId))
                            If objBProjectDetails.ProjectType = 20 Or objBProjectDetails.ProjectType = 26 Then
                                ChkSendCondition = True
                            Else
                                If objBProjectDetails.CaseType = 1 Or objBProjectDetails.CaseType = 6 Or objBProjectDetails.CaseType = 16 Then
                                    '----chk for tp,id
                                    If objBProjectDetails.ProjectType = 1 Or objBProjectDetails.ProjectType = 2 Then
                                        If Not objBColony Is Nothing Then
                                            If objBColony.LandUse = 1 Then
                                                ChkSendCondition = True
                                            Else
                                                ChkSendCondition = True
                                            End If
                                        End If
                                    Else
                                        If Not objBColony Is Nothing Then
                                            If objBColony.LandUse = 1 Then
                                                If objBColony.LandSubUse = 17 _
                                                     Or objBColony.LandSubUse = 18 _
                                                     Or objBColony.LandSubUse = 19 _
                                                     Or objBColony.LandSubUse = 20 _
                                                     Or objBColony.LandSubUse = 25 _
                                                     Or objBColony.LandSubUse = 31 _
                                                     Or objBColony.LandSubUse = 204 _
                                                     Or objBColony.LandSubUse = 205 Then
                                                    ' Example with a listed land sub use: plot area 60
                                                    ' fails and alerts directly, and 120 passes. An area
                                                    ' of 0 matches neither branch and leaves the result
                                                    ' True.
                                                    If objBColony.PlotArea > 0 And objBColony.PlotArea <= 80 Then
                                                        ChkSendCondition = False
                                                        RadAjaxManager1.Alert("Please approve this proposal.")
                                                    ElseIf objBColony.PlotArea > 80 Then
                                                        ChkSendCondition = True
                                                    End If
                                                Else
                                                    ChkSendCondition = True
                                                End If
                                            Else
                                                ChkSendCondition = True
                                            End If
                                        End If
                                    End If
                                Else
                                    ChkSendCondition = True
                                End If
                            End If
                        End If
                    End If
                End If
            ' Deputy town planner, same shape as the assistant case but with different limits. For
            ' case types 1, 6 and 16, project types 1 or 2 with land use 1 are blocked at plot
            ' areas above 0 up to 1500. Other project types with a listed sub use are blocked
            ' above 80. Other case types are blocked whenever land use is 1. These match
            ' checkApprovalAthority's False cases for this designation.
            Case Val(Config_Session.GetConfigValue("DeputyTownPlanner"))
                Dim objBMsgDocument As New VMsgDocument
                objBMsgDocument.GetDocumentById(MessageID)
                If objBMsgDocument.State = clsMsgCommon.MsgState.Closed Then
                    ChkSendCondition = True
                Else
                    Dim objBScrutinyRemarks As New B_ScrutinyRemarks
                    Dim dtNoteSheet As DataTable

                    dtNoteSheet = objBScrutinyRemarks.GetScrutinyRemarks(Val(MessageID), clsEnums.enRemarksType.NoteSheet, Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID), -1, -1, CStr(Val(FlowId)))
                    If dtNoteSheet.Rows.Count > 0 Then
                        If Not Trim(dtNoteSheet.Rows(0).Item("Remarks")) = String.Empty Then
                            ChkSendCondition = True
                        Else
                            ChkSendCondition = False
                            Msg = "Please Add NoteSheet Remarks."
                        End If
                    Else
                        ChkSendCondition = False
                        Msg = "Please Add NoteSheet Remarks."
                    End If
                    'code for discritioning
                    If ChkSendCondition = True Then
                        Dim objDiscretion As New LORRETORDiscretion
                        Dim dsDiscretion As New DataSet

                        dsDiscretion = objDiscretion.getDiscretionAll(Val(ProposalId), -1, 0)
                        If dsDiscretion.Tables(0).Rows.Count > 0 Then
                            ChkSendCondition = True
                        Else
                            If objBProjectDetails.ProjectType = 20 Or objBProjectDetails.ProjectType = 26 Then
                                ChkSendCondition = True
                            Else
                                Dim objBColony As New B_Colony_Plots
                                objBColony.GetPlotDetails(0, Val(ProposalId))
                                If objBProjectDetails.CaseType = 1 Or objBProjectDetails.CaseType = 6 Or objBProjectDetails.CaseType = 16 Then
                                    '----chk for tp,id
                                    If objBProjectDetails.ProjectType = 1 Or objBProjectDetails.ProjectType = 2 Then
                                        If Not objBColony Is Nothing Then
                                            If objBColony.LandUse = 1 Then
                                                If objBColony.PlotArea > 0 And objBColony.PlotArea <= 1500 Then
                                                    ChkSendCondition = False
                                                    Msg = "Please approve this proposal."
                                                ElseIf objBColony.PlotArea > 1500 Then
                                                    ChkSendCondition = True
                                                End If
                                            Else
                                                ChkSendCondition = True
                                            End If
                                        End If
                                    Else
                                        If Not objBColony Is Nothing Then
                                            If objBColony.LandUse = 1 Then
                                                If objBColony.LandSubUse = 17 _
                                                     Or objBColony.LandSubUse = 18 _
                                                     Or objBColony.LandSubUse = 19 _
                                                     Or objBColony.LandSubUse = 20 _
                                                     Or objBColony.LandSubUse = 25 _
                                                     Or objBColony.LandSubUse = 31 _
                                                     Or objBColony.LandSubUse = 204 _
                                                     Or objBColony.LandSubUse = 205 Then
                                                    If objBColony.PlotArea > 0 And objBColony.PlotArea <= 80 Then
                                                        ChkSendCondition = True
                                                    ElseIf objBColony.PlotArea > 80 Then
                                                        ChkSendCondition = False
                                                        Msg = "Please approve this proposal."
                                                    End If
                                                Else
                                                    ChkSendCondition = True
                                                End If
                                            Else
                                                ChkSendCondition = True
                                            End If
                                        End If
                                    End If
                                Else
                                    If objBColony.LandUse = 1 Then
                                        ChkSendCondition = False
                                        Msg = "Please approve this proposal."
                                    Else
                                        ChkSendCondition = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            ' City engineer: notesheet remarks are required only in mode 1; other modes pass.
            Case Val(Config_Session.GetConfigValue("CityEngineer"))
                Dim objBScrutinyRemarks As New B_ScrutinyRemarks
                Dim dtNoteSheet As DataTable

                dtNoteSheet = objBScrutinyRemarks.GetScrutinyRemarks(Val(MessageID), clsEnums.enRemarksType.NoteSheet, Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID), -1, -1, CStr(Val(FlowId)))
                If mode = 1 Then
                    If dtNoteSheet.Rows.Count > 0 Then
                        If Not Trim(dtNoteSheet.Rows(0).Item("Remarks")) = String.Empty Then
                            ChkSendCondition = True
                        Else
                            ChkSendCondition = False
                            Msg = "Please Add NoteSheet Remarks."
                        End If
                    Else
                        ChkSendCondition = False
                        Msg = "Please Add NoteSheet Remarks."
                    End If
                End If
            ' Commissioner: the same mode 1 notesheet rule applies, but only when
            ' ChkNotesheetConditionforCommissioner is on.
            Case Val(Config_Session.GetConfigValue("Commissioner"))
                If Val(Config_Session.GetConfigValue("ChkNotesheetConditionforCommissioner")) > 0 Then
                    Dim objBScrutinyRemarks As New B_ScrutinyRemarks
                    Dim dtNoteSheet As DataTable

                    dtNoteSheet = objBScrutinyRemarks.GetScrutinyRemarks(Val(MessageID), clsEnums.enRemarksType.NoteSheet, Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID), -1, -1, CStr(Val(FlowId)))
                    If mode = 1 Then
                        If dtNoteSheet.Rows.Count > 0 Then
                            If Not Trim(dtNoteSheet.Rows(0).Item("Remarks")) = String.Empty Then
                                ChkSendCondition = True
                            Else
                                ChkSendCondition = False
                                Msg = "Please Add NoteSheet Remarks."
                            End If
                        Else
                            ChkSendCondition = False
                            Msg = "Please Add NoteSheet Remarks."
                        End If
                    End If
                End If
            Case Val(Config_Session.GetConfigValue("MSID"))
                Exit Select
        End Select
        ' Only the message last recorded in Msg is shown.
        If ChkSendCondition = False Then
            RadAjaxManager1.Alert(Msg)
        End If
        Return ChkSendCondition
    End Function

    ''' <summary>
    ''' Client-specific attachment check: each document in the inward checklist must have at least
    ''' one attachment record, and the first without one returns False. When hidClientSpecific is
    ''' not positive, or an exception is caught, the function reaches its end without a Return. It
    ''' then yields False.
    ''' </summary>
    Public Function CheckAttach() As Boolean
        Dim objNT_DocumentMaster As New NT_DocumentMaster()
        Dim objadded As New NT_DocumentAttachment()
        Dim dttbl As New DataTable()
        Dim dttbl2 As New DataTable
        Dim objBProjectDetails As New B_ProjectDetails
        objBProjectDetails.GetDetailById(1, ProposalId)
        Dim dr As DataRow
        Try
            If Val(hidClientSpecific.Value) > 0 Then
                dttbl = objNT_DocumentMaster.GetDocumentCheckList(Trim(objBProjectDetails.CaseType), NT_DocumentMaster.DocumentType.Inward, ProposalId, False, 0, NT_DocumentMaster.DocumentGroup.None, -1, "SortId", System.Windows.Forms.SortOrder.Ascending, True, True, enMsgSource.Inward, False, True, False, True).Tables(0)
                If dttbl.Rows.Count > 0 Then
                    For Each dr In dttbl.Rows
                        dttbl2 = objadded.GetAttachmentDetails(ProposalId, dr("DocumentID")).Tables(0)
                        If dttbl2.Rows.Count > 0 Then
                        Else
                            Return False
                        End If
                        dttbl2 = Nothing
                    Next
                End If
                Return True
            End If
        Catch ex As Exception

        Finally
            dttbl = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when at least one challan row exists for the proposal. A Nothing result,
    ''' an empty table or an exception gives False.
    ''' </summary>
    Public Function bchkChallanCreation(ByVal ProposalID As Integer) As Boolean
        Dim istrChallanNo As String
        Dim ostrChallanStatus As Integer
        Dim ostrChallanType As String
        Dim oDate As String
        Try
            Dim objThProposalChallans As New B_ProposalChallans
            Dim objCommon As New fnCommon
            Dim dsThChallan As New DataSet
            dsThChallan = objThProposalChallans.GetChallanRecordByProposalId(ProposalID)
            If Not dsThChallan Is Nothing Then
                If dsThChallan.Tables(0).Rows.Count > 0 Then
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns True as soon as a challan row has a trimmed challanstatus of "0". Example: rows
    ''' reading "1" then "0" return True at the second row. No rows, no challan data or an exception
    ''' give False.
    ''' </summary>
    Public Function bchkPayment(ByVal ProposalID As Integer) As Boolean
        Dim istrChallanNo As String
        Dim ostrChallanStatus As String
        Try
            Dim objThProposalChallans As New B_ProposalChallans
            Dim objCommon As New fnCommon
            Dim dsThChallan As New DataSet

            dsThChallan = objThProposalChallans.GetChallanRecordByProposalId(ProposalID)

            If Not dsThChallan Is Nothing Then
                If dsThChallan.Tables(0).Rows.Count > 0 Then
                    For i As Integer = 0 To dsThChallan.Tables(0).Rows.Count - 1
                        istrChallanNo = dsThChallan.Tables(0).Rows(i).Item("ChallanType")
                        ostrChallanStatus = Trim(dsThChallan.Tables(0).Rows(i).Item("challanstatus"))
                        If ostrChallanStatus = "0" Then
                            Return True
                        End If
                    Next
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same scan as bchkPayment but on PaymentStatus, returning True as soon as a row reads "0".
    ''' Callers treat True as an unpaid challan.
    ''' </summary>
    Public Function bchkPaymentStatus(ByVal ProposalID As Integer) As Boolean
        Dim istrChallanNo As String
        Dim ostrPaymentStatus As String
        Try
            Dim objThProposalChallans As New B_ProposalChallans
            Dim objCommon As New fnCommon
            Dim dsThChallan As New DataSet

            dsThChallan = objThProposalChallans.GetChallanRecordByProposalId(ProposalID)

            If Not dsThChallan Is Nothing Then
                If dsThChallan.Tables(0).Rows.Count > 0 Then
                    For i As Integer = 0 To dsThChallan.Tables(0).Rows.Count - 1
                        istrChallanNo = dsThChallan.Tables(0).Rows(i).Item("ChallanType")
                        ostrPaymentStatus = Trim(dsThChallan.Tables(0).Rows(i).Item("PaymentStatus"))
                        If ostrPaymentStatus = "0" Then
                            Return True
                        End If
                    Next
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks for the AutoDCR HTML reports in the proposal's Report folder. Only checklist.html and
    ''' failedlist.html decide the result, and both must exist. Example: checklist.html present
    ''' without failedlist.html returns False.
    ''' </summary>
    Public Function CheckAutoDCRReports(ByVal sShortNm As String) As Boolean
        Dim sDstPath As String = "Proposal\" & sShortNm
        Dim sDestFile As String
        Dim sDesFile As String
        Dim sDestFile1 As String
        Dim sDestFile2 As String
        Dim blnLD, blnLdf2, blnFailed, blnChkL As Boolean
        sDestFile = Config_Session.UploadedFilePhysicalPath & sDstPath & "\Report\plotarea.html"
        sDesFile = Config_Session.UploadedFilePhysicalPath & sDstPath & "\Report\checklist.html"
        sDestFile1 = Config_Session.UploadedFilePhysicalPath & sDstPath & "\Report\failedlist.html"
        sDestFile2 = Config_Session.UploadedFilePhysicalPath & sDstPath & "\Report\LD_AMG.html"
        Dim objbProjectDetails As New B_ProjectDetails
        objbProjectDetails.GetDetailById(1, ProposalId)
        If IO.File.Exists(sDestFile) = True Then
            blnLD = True
        Else
            blnLD = False
        End If
        If IO.File.Exists(sDestFile2) = True Then
            blnLdf2 = True
        Else
            blnLdf2 = False
        End If
        If IO.File.Exists(sDesFile) = True Then
            blnChkL = True
        Else
            blnChkL = False
        End If
        If IO.File.Exists(sDestFile1) = True Then
            blnFailed = True
        Else
            blnFailed = False
        End If
        If blnChkL = True And blnFailed = True Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns True when LD_AMG.html exists in the proposal's Report folder. An exception ends the
    ''' function without a Return, which yields False.
    ''' </summary>
    Public Function CheckClientAutoDCRReport(ByVal psShortName As String) As Boolean
        Try
            Dim sDstPath As String = "Proposal\" & psShortName
            Dim sDestFile2 As String
            sDestFile2 = Config_Session.UploadedFilePhysicalPath & sDstPath & "\Report\LD_AMG.html"
            If IO.File.Exists(sDestFile2) = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Handles the ChallanDetails command. For the additional assistant engineer with
    ''' GenerateChallen on, it checks challan amounts and pending payments. On success it sends the
    ''' SMS, stores FinalChallanStatus in hidchkChallenStatus and calls chkChallenStatus1; otherwise
    ''' it alerts. Architects and inward clerks instead need a CC number. Other designations get no
    ''' response.
    ''' </summary>
    Private Sub ChallanDetails()
        Dim objBProposalChallans As New B_ProposalChallans
        Dim dsActualChallan As New DataSet
        Dim scount As Integer
        Dim result As Boolean
        Dim strChallanCheck As String
        Dim StrTotalAmount As String
        Dim StrError As String = ""
        result = True
        iDesignationID = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID))
        If iDesignationID = Config_Session.GetConfigValue("AdditionalAssistantEngineer") Then
            If Val(Config_Session.GetConfigValue("GenerateChallen")) > 0 Then
                If ProposalId > 0 Then
                    dsActualChallan = objBProposalChallans.GetChallanRecordByProposalId(ProposalId, , , , , , , , clsEnums.enPaymentStatus.Pending)
                    ' The budget head total for ChallanTP is read with flag 1. If that is "0", a
                    ' flag 0 read follows, and "0" there means no challan was created. Otherwise
                    ' the flag 1 total is read again, and "0" still means fees are unpaid. Any
                    ' other total moves on to the pending-row scan.
                    StrTotalAmount = objBProposalChallans.GetTotalBudgetHeadAmtById(Config_Session.GetConfigValue("ChallanTP"), ProposalId, 1)
                    If StrTotalAmount = "0" Then
                        strChallanCheck = objBProposalChallans.GetTotalBudgetHeadAmtById(Config_Session.GetConfigValue("ChallanTP"), ProposalId, 0)
                        If strChallanCheck = "0" Then
                            result = False
                            StrError = "Please Create Challan"
                        Else
                            StrTotalAmount = objBProposalChallans.GetTotalBudgetHeadAmtById(Config_Session.GetConfigValue("ChallanTP"), ProposalId, 1)
                            If StrTotalAmount = "0" Then
                                result = False
                                StrError = "Please Pay Challan Fees"
                            Else
                                ' The scan stops at the first row with PaymentStatus 0. Rows
                                ' reading 1 keep the result True, and any other value leaves it
                                ' unchanged. An empty table keeps the result True.
                                If dsActualChallan.Tables(0).Rows.Count > 0 Then
                                    For scount = 0 To dsActualChallan.Tables(0).Rows.Count - 1
                                        Select Case dsActualChallan.Tables(0).Rows(scount).Item("PaymentStatus")
                                            Case 0   'if any pending challan then false
                                                result = False
                                                StrError = "Please Pay Challan Fees"
                                                Exit For
                                            Case 1
                                                result = True
                                        End Select
                                    Next
                                End If
                                ' On success both amount branches run the same three steps: SMS,
                                ' final challan status into the hidden field, then the client
                                ' callback.
                                If result = True Then
                                    sendSMS(ProposalId)
                                    hidchkChallenStatus.Value = Config_Session.GetConfigValue("FinalChallanStatus")
                                    RadAjaxManager1.ResponseScripts.Add("Javascript:chkChallenStatus1();")
                                End If
                            End If
                        End If
                    Else
                        If dsActualChallan.Tables(0).Rows.Count > 0 Then
                            For scount = 0 To dsActualChallan.Tables(0).Rows.Count - 1
                                Select Case dsActualChallan.Tables(0).Rows(scount).Item("PaymentStatus")
                                    Case 0   'exit when any pending challan exist
                                        result = False
                                        StrError = "Please Pay Challan Fees"
                                        Exit For
                                    Case 1
                                        result = True
                                End Select
                            Next
                        End If
                        If result = True Then
                            sendSMS(ProposalId)
                            hidchkChallenStatus.Value = Config_Session.GetConfigValue("FinalChallanStatus")
                            RadAjaxManager1.ResponseScripts.Add("Javascript:chkChallenStatus1();")
                        End If
                    End If
                End If
                If result = False Then
                    RadAjaxManager1.Alert(StrError)
                End If
            End If
        Else
            If iDesignationID = Config_Session.GetConfigValue("ArchitectID") Or iDesignationID = Config_Session.GetConfigValue("InwardClerkID") Then
                Dim objCTMCSanctionDetails As New CALRERASanctionDetails
                objCTMCSanctionDetails.GetSanctionDetailsRecord(ProposalId)
                If objCTMCSanctionDetails.CCNO = "" Then
                    RadAjaxManager1.Alert("Please contact to corporation office for further processing.")
                Else
                    RadAjaxManager1.ResponseScripts.Add("Javascript:chkChallenStatus1();")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the ChallanDetails checks with no SMS, hidden field or script side effects;
    ''' ChkSendCondition uses it. It applies only when the message is closed and the user is the
    ''' additional assistant engineer with GenerateChallen on. Every other case returns True. It
    ''' also sets the iDesignationID field whenever the message is closed.
    ''' </summary>
    Private Function ChallanDetail() As Boolean
        Dim objBProposalChallans As New B_ProposalChallans
        Dim dsActualChallan As New DataSet
        Dim scount As Integer
        Dim result As Boolean
        Dim strChallanCheck As String
        Dim StrTotalAmount As String
        Dim StrError As String = ""
        result = True
        Dim objBMsgs As New Message
        objBMsgs.GetMessageById(MessageID)
        If objBMsgs.State = clsMsgCommon.MsgState.Closed Then
            iDesignationID = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID))
            If iDesignationID = Config_Session.GetConfigValue("AdditionalAssistantEngineer") Then
                If Val(Config_Session.GetConfigValue("GenerateChallen")) > 0 Then
                    If ProposalId > 0 Then
                        dsActualChallan = objBProposalChallans.GetChallanRecordByProposalId(ProposalId, , , , , , , , clsEnums.enPaymentStatus.Pending)
                        StrTotalAmount = objBProposalChallans.GetTotalBudgetHeadAmtById(Config_Session.GetConfigValue("ChallanTP"), ProposalId, 1)
                        If StrTotalAmount = "0" Then
                            strChallanCheck = objBProposalChallans.GetTotalBudgetHeadAmtById(Config_Session.GetConfigValue("ChallanTP"), ProposalId, 0)
                            If strChallanCheck = "0" Then
                                result = False
                                StrError = "Please Create Challan"
                            Else
                                StrTotalAmount = objBProposalChallans.GetTotalBudgetHeadAmtById(Config_Session.GetConfigValue("ChallanTP"), ProposalId, 1)
                                If StrTotalAmount = "0" Then
                                    result = False
                                    StrError = "Please Pay Challan Fees"
                                Else
                                    If dsActualChallan.Tables(0).Rows.Count > 0 Then
                                        For scount = 0 To dsActualChallan.Tables(0).Rows.Count - 1
                                            Select Case dsActualChallan.Tables(0).Rows(scount).Item("PaymentStatus")
                                                Case 0   'if any pending challan then false
                                                    result = False
                                                    StrError = "Please Pay Challan Fees"
                                                    Exit For
                                                Case 1
                                                    result = True
                                            End Select
                                        Next
                                    End If
                                End If
                            End If
                        Else
                            If dsActualChallan.Tables(0).Rows.Count > 0 Then
                                For scount = 0 To dsActualChallan.Tables(0).Rows.Count - 1
                                    Select Case dsActualChallan.Tables(0).Rows(scount).Item("PaymentStatus")
                                        Case 0   'exit when any pending challan exist
                                            result = False
                                            StrError = "Please Pay Challan Fees"
                                            Exit For
                                        Case 1
                                            result = True
                                    End Select
                                Next
                            End If
                        End If
                    End If
                End If
            End If
        Else
            result = True
        End If
        Return result
    End Function
    ''' <summary>
    ''' With GenerateChallen on, architects and license engineers open the challan view only once
    ''' plot area is filled. A non-positive proposal id gives them no response. Other designations
    ''' open the view directly. With the setting off, nothing happens.
    ''' </summary>
    Private Sub CreateSrutnityFee()
        Dim objColonyPlots As New B_Colony_Plots
        Dim objProposalChallans As New B_ProposalChallans
        Dim dsProposalChallans As New DataSet


        iDesignationID = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.lDesignationID))

        If Val(Config_Session.GetConfigValue("GenerateChallen")) > 0 Then
            If iDesignationID = Config_Session.GetConfigValue("ArchitectID") Or iDesignationID = Config_Session.GetConfigValue("LicenseEngineer") Then
                If ProposalId > 0 Then
                    objColonyPlots.GetPlotDetails(0, ProposalId)
                    With objColonyPlots
                        If Not .PlotArea = 0 Then
                            RadAjaxManager1.ResponseScripts.Add("Javascript:clkViewChallan();")
                        Else
                            RadAjaxManager1.Alert("Please fill area details.")
                        End If
                    End With
                End If

            Else
                RadAjaxManager1.ResponseScripts.Add("Javascript:clkViewChallan();")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs AutoDCR on the client only when the verification checklist query returns no rows.
    ''' Otherwise it alerts that attached documents are not verified.
    ''' </summary>
    Private Sub ChkVerifyDocument()
        Dim dtTable1 As New DataTable
        Dim objBState As New BP_Proposal_Status
        Dim objBProposalChecklist As New NT_DocumentMaster
        objBState.GetByProcessID(ProposalId)
        Dim BTCommon As New BPAMSCommon
        dtTable1 = objBProposalChecklist.GetDocumentCheckList(Trim(Casetype), NT_DocumentMaster.DocumentType.Inward, ProposalId, False, 0, NT_DocumentMaster.DocumentGroup.None, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, True, True, enMsgSource.Inward, False, True, True, False).Tables(0)
        If dtTable1.Rows.Count > 0 Then
            RadAjaxManager1.Alert("All attached documents are not verified.")
            Exit Sub
        Else
            RadAjaxManager1.ResponseScripts.Add("Javascript:clkRunAutoDCR();")
        End If
    End Sub
    ''' <summary>
    ''' Acts only in mode 1 and needs non-blank notesheet remarks for the current post and flow.
    ''' Client setups also require no document with an objection and no site visit objection before
    ''' calling clkApprove. Other setups call clkApprove as soon as remarks exist.
    ''' </summary>
    Private Sub ApproveCond()
        Dim objBScrutinyRemarks As New B_ScrutinyRemarks
        Dim dtNoteSheet, dtObjection As DataTable
        dtObjection = New DataTable
        Dim objBProposalChecklist As New NT_DocumentMaster
        Dim dttable As New DataTable
        Dim objBProjectDetails As New B_ProjectDetails
        Dim result As Boolean
        result = True
        dtNoteSheet = objBScrutinyRemarks.GetScrutinyRemarks(Val(MessageID), clsEnums.enRemarksType.NoteSheet, Config_Session.SessionValue(Config_Session.enConfigKeys.lPostID), -1, -1, CStr(Val(FlowId)))
        If mode = 1 Then
            If dtNoteSheet.Rows.Count > 0 Then
                If Not Trim(dtNoteSheet.Rows(0).Item("Remarks")) = String.Empty Then
                    objBProjectDetails.GetDetailById(1, ProposalId)
                    ' The project's Category, not Casetype, is passed as the checklist's first
                    ' argument. In client setups any returned row blocks approval.
                    dttable = objBProposalChecklist.GetDocumentCheckList(objBProjectDetails.Category, NT_DocumentMaster.DocumentType.Inward, ProposalId, False, 0, NT_DocumentMaster.DocumentGroup.None, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, -1, False, True, False, True, 0, "", False, False, False, 1).Tables(0)
                    'checking for client requirement
                    If Val(hidClientSpecific.Value) = 1 Then
                        If dttable.Rows.Count > 0 Then
                            RadAjaxManager1.Alert("There is/are Document(s) with Objection. Hence, you can not Approve the Proposal.")
                            result = False
                        End If
                        If result = True Then
                            result = CheckRaiseObjection()
                            If result = False Then
                                RadAjaxManager1.Alert("There is/are Objection(s) in Site Information. Hence, you can not Approve the Proposal.")
                            End If
                        End If
                        If result = True Then
                            RadAjaxManager1.ResponseScripts.Add("Javascript:clkApprove();")
                        End If
                    Else
                        RadAjaxManager1.ResponseScripts.Add("Javascript:clkApprove();")
                    End If
                Else
                    RadAjaxManager1.Alert("Please Add NoteSheet Remarks.")
                End If
            Else
                RadAjaxManager1.Alert("Please Add NoteSheet Remarks.")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Examines the checklist of the proposal's latest site visit and returns False at the first
    ''' row whose VerifiedFlag is above 0. When the setup is not client-specific, or after an
    ''' exception, the function reaches its end without a Return. It then yields False.
    ''' </summary>
    Public Function CheckRaiseObjection() As Boolean
        Dim objBProposalSiteVisitChk As New NT_DocumentMaster
        Dim objadded As New NT_DocumentAttachment()
        Dim dttbl As New DataTable()
        Dim dttbl2 As New DataTable
        Dim objBSiteInfoChk As New BP_SiteVisitDetails
        Dim dr As DataRow
        Dim objBProjectSiteVisits As New B_ProjectSiteVisits
        Try
            If Val(hidClientSpecific.Value) > 0 Then
                ' Only the latest site visit, found through GetMaxSiteVisitId, is examined.
                dttbl = objBSiteInfoChk.getSiteVistCheckList(ProposalId, 1, , , , , objBProjectSiteVisits.GetMaxSiteVisitId(ProposalId))
                If dttbl.Rows.Count > 0 Then
                    For Each dr In dttbl.Rows
                        If dr.Item("VerifiedFlag") > 0 Then
                            Return False
                        End If
                    Next
                End If
                Return True
            End If

        Catch ex As Exception

        Finally
            dttbl = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the annexure record loaded for the id carries that same proposal id. A
    ''' missing record leaves a different id, which gives False.
    ''' </summary>
    Public Function getChallanChecklist(ByVal iProposalId As Integer) As Boolean
        Dim objBRate As New B_Project_AnnexureB
        objBRate.GetByProposalID(iProposalId)
        If objBRate.ProposalID = iProposalId Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Decides whether the given designation may approve; GetClass uses the result for the
    ''' btnApprove class. Assistant and deputy town planners are allowed whenever discretion rows
    ''' exist or the project type is 20 or 26. Otherwise, plot tests on case type, project type,
    ''' land use, sub use and plot area decide. The city engineer is always allowed, the
    ''' commissioner never, and any other designation is allowed.
    ''' </summary>
    Public Function checkApprovalAthority(ByVal dsgId As Integer) As Boolean
        '-------------------------Start : To hide approval button from Ap
        Dim retVal As Boolean = True
        Dim objBProjectDetails As New B_ProjectDetails
        objBProjectDetails.GetDetailById(1, ProposalId)
        Dim objDiscretion As New LORRETORDiscretion
        Dim dsDiscretion As New DataSet

        dsDiscretion = objDiscretion.getDiscretionAll(Val(ProposalId), -1, 0)
        If Val(Config_Session.GetConfigValue("AssistantTownPlanning")) = dsgId Then
            If dsDiscretion.Tables(0).Rows.Count > 0 Then
                retVal = True
            Else
                Dim objBColony As New B_Colony_Plots
                objBColony.GetPlotDetails(0, Val(ProposalId))
                If objBProjectDetails.ProjectType = 20 Or objBProjectDetails.ProjectType = 26 Then
                    retVal = True
                    Return retVal
                End If
                If objBProjectDetails.CaseType = 1 Or objBProjectDetails.CaseType = 6 Or objBProjectDetails.CaseType = 16 Then
                    '----chk for tp,id
                    If objBProjectDetails.ProjectType = 1 Or objBProjectDetails.ProjectType = 2 Then
                        retVal = True
                    Else
                        If Not objBColony Is Nothing Then
                            If objBColony.LandUse = 1 Then
                                If objBColony.LandSubUse = 17 _
                                     Or objBColony.LandSubUse = 18 _
                                     Or objBColony.LandSubUse = 19 _
                                     Or objBColony.LandSubUse = 20 _
                                     Or objBColony.LandSubUse = 25 _
                                     Or objBColony.LandSubUse = 31 _
                                     Or objBColony.LandSubUse = 204 _
                                     Or objBColony.LandSubUse = 205 Then
                                    ' Example with a listed land sub use: plot area 60 returns
                                    ' False and 120 returns True. An area of 0 matches neither
                                    ' branch and stays True.
                                    If objBColony.PlotArea > 0 And objBColony.PlotArea <= 80 Then
                                        retVal = False
                                        Return retVal
                                    ElseIf objBColony.PlotArea > 80 Then
                                        retVal = True
                                    End If
                                Else
                                    retVal = True
                                End If
                            Else
                                retVal = True
                            End If
                        End If
                    End If
                Else
                    retVal = True
                End If
            End If
        Else
            If Val(Config_Session.GetConfigValue("DeputyTownPlanner")) = dsgId Then
                If dsDiscretion.Tables(0).Rows.Count > 0 Then
                    retVal = True
                Else

                    If objBProjectDetails.ProjectType = 20 Or objBProjectDetails.ProjectType = 26 Then
                        retVal = True
                        Return retVal
                    End If

                    Dim objBColony As New B_Colony_Plots
                    objBColony.GetPlotDetails(0, Val(ProposalId))
                    If objBProjectDetails.CaseType = 1 Or objBProjectDetails.CaseType = 6 Or objBProjectDetails.CaseType = 16 Then
                        '----chk for tp,id
                        If objBProjectDetails.ProjectType = 1 Or objBProjectDetails.ProjectType = 2 Then
                            If Not objBColony Is Nothing Then
                                If objBColony.LandUse = 1 Then
                                    ' Example for project type 1 or 2 with land use 1: an area of
                                    ' 900 returns False and 2000 returns True.
                                    If objBColony.PlotArea > 0 And objBColony.PlotArea <= 1500 Then
                                        retVal = False
                                        Return retVal
                                    ElseIf objBColony.PlotArea > 1500 Then
                                        retVal = True
                                    End If
                                Else
                                    retVal = True
                                End If
                            End If
                        Else
                            If Not objBColony Is Nothing Then
                                If objBColony.LandUse = 1 Then
                                    If objBColony.LandSubUse = 17 _
                                         Or objBColony.LandSubUse = 18 _
                                         Or objBColony.LandSubUse = 19 _
                                         Or objBColony.LandSubUse = 20 _
                                         Or objBColony.LandSubUse = 25 _
                                         Or objBColony.LandSubUse = 31 _
                                         Or objBColony.LandSubUse = 204 _
                                         Or objBColony.LandSubUse = 205 Then
                                        If objBColony.PlotArea > 0 And objBColony.PlotArea <= 80 Then
                                            retVal = True
                                        ElseIf objBColony.PlotArea > 80 Then
                                            retVal = False
                                            Return retVal
                                        End If
                                    Else
                                        retVal = True
                                    End If
                                Else
                                    retVal = True
                                End If
                            End If
                        End If
                    Else
                        ' For case types other than 1, 6 and 16, approval is refused whenever land
                        ' use is 1.
                        If objBColony.LandUse = 1 Then
                            retVal = False
                            Return retVal
                        Else
                            retVal = True
                        End If
                    End If
                End If
            Else

                If Val(Config_Session.GetConfigValue("CityEngineer")) = dsgId Then

                    Return retVal
                Else
                    If Val(Config_Session.GetConfigValue("Commissioner")) = dsgId Then
                        retVal = False
                        Return retVal
                    End If
                End If
            End If
        End If
        Return retVal
        '------------------------------End : To hide approval button from APO
    End Function
End Class
