Imports System.IO
Imports System.IO.File
Imports System.Data
Imports System.Collections
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports seConfigBPAMS.XMLRead
Imports seConfigBPAMS.Config_Session


Partial Public Class ViewDcrCellOccupny
    Inherits System.Web.UI.Page

    Dim bFlag As Boolean
    ''' <summary>
    ''' Set on every request from the DataBaseUsed configuration value alone. When True, Page_Load
    ''' reads the proposal header through B_ProjectDetails using the iProposalID query value;
    ''' otherwise it uses ProposalAppendixA keyed by the message id. fillChallanDetails and
    ''' chkPrintingFees make the same choice separately, and a DataBaseUsed query value takes
    ''' priority there.
    ''' </summary>
    Dim IsDbNew As Boolean

#Region "Define Variable for page"
    ''' <summary>
    ''' Message id from the iID query value. The conversion to Integer is implicit, so non-numeric
    ''' text throws InvalidCastException when the property is read. Several frame URLs and the user
    ''' remarks lookup are keyed by this value.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return Request.QueryString("iID")
        End Get
    End Property
    ''' <summary>
    ''' Query value forwarded into the redirect URLs built in the Ajax handler. fillProposalDetails
    ''' updates the workflow records only when this is not 2.
    ''' </summary>
    Public ReadOnly Property Mode() As Integer
        Get
            Return Request.QueryString("mode")
        End Get
    End Property
    Public ReadOnly Property sErr() As String
        Get
            Return Request.QueryString("sError")
        End Get
    End Property
    ''' <summary>
    ''' Val is used here, so text with a numeric prefix such as "2x" gives 2, and non-numeric text
    ''' gives 0 instead of throwing. Missing and empty values also give 0. setToolbar applies its
    ''' per-state rules only while this is below 1.
    ''' </summary>
    Public ReadOnly Property iBack() As Integer
        Get
            If Request.QueryString("iBack") Is Nothing Or Request.QueryString("iBack") = "" Then
                Return 0
            Else
                Return Val(Request.QueryString("iBack"))
            End If

        End Get
    End Property
    ''' <summary>
    ''' A missing or empty value gives 0. Any other value is converted implicitly and, unlike iBack,
    ''' throws on non-numeric text. A value of 0 hides toolbar item 9 in setToolbar.
    ''' </summary>
    Public ReadOnly Property Scrutiny() As Integer
        Get
            If Request.QueryString("Scrutiny") Is Nothing Or Request.QueryString("Scrutiny") = "" Then
                Return 0
            Else
                Return Request.QueryString("Scrutiny")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Read only to forward into the Predcr and AutoDCR redirect URLs. The drawing state that
    ''' actually drives the toolbar comes from the proposal status record, not from this value.
    ''' </summary>
    Public ReadOnly Property DrawingState() As Integer
        Get
            If Request.QueryString("DrawingState") Is Nothing Or Request.QueryString("DrawingState") = "" Then
                Return 0
            Else
                Return Request.QueryString("DrawingState")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Workflow entry id. It is written to hidFlowId, used to load and update the flow records in
    ''' fillProposalDetails, and forwarded to the client toolbar frame and the redirect URLs.
    ''' </summary>
    Public ReadOnly Property FlowId() As Integer
        Get
            Return Request.QueryString("FlowId")
        End Get
    End Property
    ''' <summary>
    ''' Compared after Trim and UCase. "YES" shows the mandatory documents panel. All three flags
    ''' equal to "NO" shows the client document frame instead.
    ''' </summary>
    Public ReadOnly Property ManDoc() As String
        Get
            Return Request.QueryString("ManDoc")
        End Get
    End Property
    Public ReadOnly Property OptDoc() As String
        Get
            Return Request.QueryString("OptDoc")
        End Get
    End Property
    Public ReadOnly Property AllDoc() As String
        Get
            Return Request.QueryString("AllDoc")
        End Get
    End Property
    ''' <summary>
    ''' A value of 1 turns toolbar item 10 into a Close button that calls the client function
    ''' clkClose.
    ''' </summary>
    Public ReadOnly Property btnClose() As Integer
        Get
            Return Request.QueryString("btnClose")
        End Get
    End Property
    ''' <summary>
    ''' Optional query override for the database choice in fillChallanDetails and chkPrintingFees.
    ''' When it is blank, the DataBaseUsed configuration value decides instead.
    ''' </summary>
    Public ReadOnly Property DataBaseUsed() As String
        Get
            Return Request.QueryString("DataBaseUsed")
        End Get
    End Property
    ''' <summary>
    ''' Used only on the new-database path of Page_Load, as the key passed to
    ''' B_ProjectDetails.GetDetailById.
    ''' </summary>
    Public ReadOnly Property iProposalID() As String
        Get
            Return Request.QueryString("iProposalID")
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Runs on every request, including postbacks and Ajax callbacks. Each time, it refills the
    ''' hidden fields that the other methods read their proposal id, message id, folder and case
    ''' values from. The grids, frames and toolbar are filled only on the first request. Any
    ''' exception stops the remaining steps and shows only its message in lblerror.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Me.Page, "")

            seTB.AccessRight = Config_Session.AccessRights
            seTB.ImagePath = Config_Session.ImagePath() & "icons"
            ' Both grids get their header setup here on every request, before any fill method
            ' writes rows into them.
            fnCommon.InitSpreadHeaders(fpChallanInformation.ActiveSheetView)
            fnCommon.InitSpreadHeaders(FpRejectionRemarks.ActiveSheetView)
            ' The organisation short name is put in a hidden field so the client side of the page
            ' can read it.
            hidOrgShortName.Value = Config_Session.SessionValue(Config_Session.enConfigKeys.OrganizationShortName)

            ' The error text arrives on the query string, so it is HTML-encoded before being
            ' written into the label.
            If sErr <> "" Then
                lblerror.Text = Server.HtmlEncode(sErr)
            End If
            ' Any value other than YES, including a missing one, leaves the panel as the markup
            ' declares it.
            If Trim(UCase(ManDoc)) = "YES" Then pnlManDoc.Visible = True
            If Trim(UCase(OptDoc)) = "YES" Then pnlOptDoc.Visible = True
            If Trim(UCase(AllDoc)) = "YES" Then pnlAllDoc.Visible = True

            If Trim(UCase(GetConfigValue("DataBaseUsed"))) = "NEW" Then
                IsDbNew = True
            Else
                IsDbNew = False
            End If

            If Not IsDbNew Then
                ' Old-database path: the proposal is loaded by message id. DocAttachmentClick
                ' makes the same call with 1 and a proposal id.
                Dim objPA As New ProposalAppendixA
                objPA.getCALRERAProposalAppendixA(2, MessageId)
                ' Val turns a non-numeric ProposalID into 0 rather than throwing.
                hidProposalID.Text = Val(objPA.ProposalID)
                hidMsgID.Text = MessageId
                hidFolder.Value = objPA.FolderName
                hidProposedProject.Value = objPA.ProposedProject
                hidCaseType.Value = objPA.CaseType
                hidTempno.Value = objPA.TempNo
                With objPA
                    Dim lstrCaseType As String
                    Dim lstrRevision As String
                    ' Without IncludeFolderPath, the case label is the short name of the case type
                    ' with the revision appended, and a revision of 0 adds nothing. For example, a
                    ' short name "X" with RevNo 2 gives "X2", and with RevNo 0 gives "X". A blank
                    ' case type leaves the short-name part empty.
                    If Trim(GetConfigValue("IncludeFolderPath")) = "" Then
                        If Trim(.VPNo) <> "" Then
                            hidVPNo.Text = .VPNo
                        Else
                            hidVPNo.Text = ""
                        End If
                        If Trim(.CaseType) <> "" Then
                            lstrCaseType = xmlreadShortName("CaseType", .CaseType)
                        End If
                        If .RevNo = 0 Then
                            lstrRevision = ""
                        Else
                            lstrRevision = objPA.RevNo
                        End If
                        hidsCase.Text = lstrCaseType & lstrRevision
                    Else
                        ' With IncludeFolderPath set, the values come from the folder name
                        ' instead. For example, "A\B\C" gives hidVPNo "A/B" and hidsCase "C". A
                        ' folder name with fewer than three segments throws
                        ' IndexOutOfRangeException, which the outer handler reports.
                        Dim lstrArrFolder() As String = Split(objPA.FolderName, "\")
                        hidVPNo.Text = lstrArrFolder(0) & "/" & lstrArrFolder(1)
                        hidsCase.Text = lstrArrFolder(2)
                    End If
                End With

                ' A missing flag trims to an empty string and so is not "NO". The client document
                ' frame therefore appears only when all three flags are explicitly NO.
                If Trim(UCase(ManDoc)) = "NO" And Trim(UCase(OptDoc)) = "NO" And Trim(UCase(AllDoc)) = "NO" Then
                    pnlClientDoc.Visible = True
                    ' The trimmed case type is converted implicitly to the Integer parameter, so a
                    ' non-numeric case type throws at this call.
                    getClientDocPath(Trim(objPA.CaseType))
                End If
            Else
                ' New-database path: the header is read by the proposal id from the query string,
                ' and the message id comes from the record's DocId rather than from iID.
                Dim objBpam As New B_ProjectDetails
                objBpam.GetDetailById(B_ProjectDetails.enGetByID.ProposalID, iProposalID, "TCDataSource")
                With objBpam
                    hidProposalID.Text = .ProposalId
                    hidMsgID.Text = .DocId
                    hidFolder.Value = .FolderPath
                    hidProposedProject.Value = .ProjectType
                    hidCaseType.Value = .CaseType
                    hidTempno.Value = .TempNo

                    ' Here the folder path must have at least five segments. For example,
                    ' "a\b\c\d\e" gives hidVPNo "a/b/c/d" and hidsCase "e".
                    Dim lstrArrFolder() As String = Split(.FolderPath, "\")
                    hidVPNo.Text = lstrArrFolder(0) & "/" & lstrArrFolder(1) & "/" & lstrArrFolder(2) & "/" & lstrArrFolder(3)
                    hidsCase.Text = lstrArrFolder(4)
                End With
            End If



            ' Val of the configuration text means any non-zero number enables the check, while an
            ' empty or non-numeric setting disables it.
            If Val(GetConfigValue("IsPrintingFeesCheckRequired")) Then
                ' The Boolean result is stored as the text "True" or "False". The fixed "True" in
                ' the else branch matches that form.
                hidChkPrintFeesPath.Value = chkPrintingFees()
            Else
                hidChkPrintFeesPath.Value = "True" ''''printing fees is set if it is not required.
            End If

            ' With AddPrintingSheet set to YES, the sheet flag starts at "1". chkSheetConditon may
            ' then lower it to "0", but only when the client path setting for section 8 and key 27
            ' evaluates to 1.
            If Trim(UCase(GetConfigValue("AddPrintingSheet"))) = "YES" Then
                hidSheet.Value = "1"

                If Val(BPAMSCommon.getClientPath("ViewDcrcell1.aspx", 8, 27)) = 1 Then
                    chkSheetConditon()
                End If
            Else
                hidSheet.Value = "0"
            End If

            hidPrintFeesPath.Value = BPAMSCommon.getClientPath("ViewDcrcell.aspx", 4, 0)

            ' The same setting is used twice. Val of it must be non-zero to pass the outer test,
            ' and the whole setting text must then contain the proposed project type. For example,
            ' "1,Commercial" passes for project "Commercial". An empty project type also passes,
            ' because String.Contains of an empty string is True.
            If Val(GetConfigValue("DownloadMultiplePDFfor")) Then
                If Trim(GetConfigValue("DownloadMultiplePDFfor").Contains(Trim(hidProposedProject.Value))) Then
                    hidDownloadPath.Value = BPAMSCommon.getClientPath("ViewDcrcell_2", 15, 0)
                End If
            End If

            ' The grids and frames below are filled only on the first request, while the hidden
            ' fields above are refilled on every request.
            If Not IsPostBack Then
                ' The DataXML setting is compared trimmed and case-insensitively: "new" gives 1,
                ' "old" gives 2, and anything else or a missing setting gives 0.
                Dim strXMLData As String = GetConfigValue("DataXML")
                hidDataXML.Value = "0"
                If Not strXMLData Is Nothing Then
                    If Trim(strXMLData).ToLower = "new" Then
                        hidDataXML.Value = "1"
                    ElseIf Trim(strXMLData).ToLower = "old" Then
                        hidDataXML.Value = "2"
                    End If
                End If
                hidFlowId.Text = FlowId
                Dim objProposalStatus As New BP_Proposal_Status

                ' The status record supplies DwgSubStatus, which drives the attachment highlight
                ' and the toolbar, and DwgRemark, which feeds the remarks grid.
                objProposalStatus.GetByProcessID(hidProposalID.Text, "TCDataSource")

                ' These calls rely on hidProposalID, hidMsgID and hidCaseType being set above, so
                ' they must stay after the header load.
                fillBascicInformation()
                fillProposalDetails()
                fillAttachmentDetails(objProposalStatus.DwgSubStatus)
                fillProposalFlow()
                fillChallanDetails()
                fillDocumentCheck(hidProposalID.Text, Config_Session.SessionValue(Config_Session.enConfigKeys.DepartmentId), hidCaseType.Value)
                fillUserRemarks()
                fillDCRRemarks(objProposalStatus.DwgRemark)
                fillRejectionRemarks(hidProposalID.Text)

                setToolbar(objProposalStatus.DwgSubStatus)
                Dim bFlag As Boolean = False
                Dim objAutoDcr As New BPAMSCommon
                ' CheckAutoDCRReports returning False sets hidAutoDCRRun to "1". A True result
                ' sets "0".
                If objAutoDcr.CheckAutoDCRReports(bFlag, hidProposalID.Text) = False Then
                    hidAutoDCRRun.Text = "1"
                Else
                    hidAutoDCRRun.Text = "0"
                End If
                ' hidPath receives the folder only when IncludeFolderPath is configured, and keeps
                ' its previous value otherwise.
                Dim strIncludeFolderPath As String = GetConfigValue("IncludeFolderPath")
                If strIncludeFolderPath <> "" Then
                    hidPath.Text = hidFolder.Value
                End If
            End If

            ' Because this runs after setToolbar on every request, item 5 ends hidden even in the
            ' drawing states where setToolbar turns it on.
            seTB.Items(5).Visible = False 'Original Drawing


        Catch ex As Exception
            ' Only the exception message is shown. Steps after the failing one do not run for this
            ' request.
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Sets hidSheet from the previous sanction data. For example, a RESIDENTIAL use group with a
    ''' gross plot area minimum of 100 gives "0", and 100.5 gives "1". Any other use group,
    ''' including a blank one, gives "1".
    ''' </summary>
    Private Sub chkSheetConditon()
        Dim objPF As New LORRETORPreviousSanctionData
        objPF.GetPreviousSanctionData(hidProposalID.Text, 0)
        Dim strBuildingUseGroup As String
        Dim dblGrossPlotAreaMinimum As Double

        If Not objPF Is Nothing Then
            With objPF
                ' UCase makes the RESIDENTIAL comparison case-insensitive.
                strBuildingUseGroup = UCase(.BuildingUseGroup)
                dblGrossPlotAreaMinimum = .GrossPlotAreaMini
            End With
        End If

        If strBuildingUseGroup = "RESIDENTIAL" Then
            If dblGrossPlotAreaMinimum > 100 Then
                hidSheet.Value = "1"
            Else
                hidSheet.Value = "0"
            End If
        Else
            hidSheet.Value = "1"
        End If
    End Sub
    ''' <summary>
    ''' Every item from 0 to 12 is first reset to a fixed base, where only items 2, 9 and 10 are
    ''' shown. Then the state rules, the Scrutiny and btnClose query values and the client toolbar
    ''' setting are applied in that order. Later steps override earlier ones.
    ''' </summary>
    Private Sub setToolbar(ByVal sDrawingState As String)


        seTB.Items(0).Visible = False
        seTB.Items(1).Visible = False
        seTB.Items(2).Visible = True
        seTB.Items(3).Visible = False
        seTB.Items(4).Visible = False
        seTB.Items(5).Visible = False
        seTB.Items(6).Visible = False
        seTB.Items(7).Visible = False
        seTB.Items(8).Visible = False
        seTB.Items(9).Visible = True
        seTB.Items(10).Visible = True
        seTB.Items(11).Visible = False
        seTB.Items(12).Visible = False
        ' When iBack is 1 or more, none of the state rules apply and item 9 is hidden.
        If iBack < 1 Then
            ' The string state is converted for comparison with the numeric cases, so "2" matches
            ' Case 2. Non-numeric text throws, and Page_Load's handler reports it. States without
            ' a case, such as 6, keep the base set.
            Select Case sDrawingState
                Case 1
                    seTB.Items(5).Visible = True
                    seTB.Items(7).Visible = True
                Case 2
                    seTB.Items(0).Visible = True
                    seTB.Items(1).Visible = True
                    seTB.Items(5).Visible = True
                Case 3
                    seTB.Items(5).Visible = True
                    seTB.Items(9).Visible = False
                Case 4
                    If iBack <> 1 Then
                        seTB.Items(0).Visible = True
                        seTB.Items(1).Visible = True
                        seTB.Items(5).Visible = False
                        seTB.Items(6).Visible = True
                    Else
                        seTB.Items(9).Visible = False
                    End If
                Case 5
                    seTB.Items(6).Visible = True
                    seTB.Items(8).Visible = True
                Case 7
                    seTB.Items(1).Visible = True
                    seTB.Items(3).Visible = True
                    seTB.Items(4).Visible = True
                    seTB.Items(11).Visible = True
                    seTB.Items(12).Visible = True
                Case 8
                    seTB.Items(4).Visible = True
                    seTB.Items(11).Visible = True
            End Select
        Else
            seTB.Items(9).Visible = False
        End If

        ' A missing or empty Scrutiny value reads as 0, so item 9 is hidden in that case too,
        ' whatever the state rules set.
        If Scrutiny = 0 Then
            seTB.Items(9).Visible = False
        End If

        ' Changes the text, icon and click script of item 10 in place. The item's visibility was
        ' already set to True by the base reset.
        If btnClose = 1 Then
            seTB.Items(10).Text = "Close"
            seTB.Items(10).Icons = "Close.gif"
            seTB.Items(10).OnClickCall = "javascript:clkClose()"
        End If
        ' Item 0 is hidden after the state rules run, so it ends hidden in every state.
        seTB.Items(0).Visible = False
        ' The availability string is "Yes$$path" or "No$$path", so arr(1) is the configured path.
        ' The state test checks whether that path text contains the state as a substring. For
        ' example, a setting of "1,2,7" shows the client toolbar for state "7", and an empty state
        ' always passes.
        Dim arr() As String = Split(CheckClientToolbarAvaibility(), "$$")
        If arr.Length > 0 Then
            If arr(0) = "Yes" Then
                If arr(1).Contains(sDrawingState) Then
                    getClientToolBar()
                Else
                    TrToolClient.Visible = False
                End If

            Else
                TrToolClient.Visible = False
            End If
        Else
            TrToolClient.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Returns "Yes" when the client path setting for section 8 and key 1 is non-blank, and "No"
    ''' otherwise, followed by "$$" and the raw path. setToolbar splits on "$$" to get both parts.
    ''' </summary>
    Private Function CheckClientToolbarAvaibility() As String
        Dim strPath As String
        strPath = BPAMSCommon.getClientPath("ViewDcrcell1.aspx", 8, 1)
        Dim strResult As String
        If Trim(strPath) <> "" Then
            strResult = "Yes"
        Else
            strResult = "No"
        End If
        Return strResult & "$$" & strPath
    End Function

    ''' <summary>
    ''' Points the client toolbar frame at the path set for section 8 and key 0, passing the
    ''' proposal, flow, scrutiny and message ids. A blank path collapses the frame instead.
    ''' </summary>
    Private Sub getClientToolBar()
        Dim strPath As String
        strPath = BPAMSCommon.getClientPath("ViewDcrcell1.aspx", 8, 0)
        If Trim(strPath) <> "" Then
            Try
                ' Any error from removing a missing src attribute is ignored, so the new src below
                ' is still added.
                IfrmToolBarClient.Attributes.Remove("src")
            Catch ex As Exception

            End Try
            ' The parameters are appended with "&", so the configured path must already contain
            ' its own query string.
            strPath = strPath & "&iProposalId=" & hidProposalID.Text & "&FlowId=" & FlowId & "&Scrutiny=" & Scrutiny & "&iId=" & MessageId
            IfrmToolBarClient.Attributes.Add("src", strPath)
            TrToolClient1.Visible = True
        Else
            ' With no configured path, the frame is shrunk to 1px and its row is hidden.
            IfrmToolBarClient.Attributes.Add("height", "1px")
            TrToolClient.Visible = False
        End If
    End Sub


#Region "Client Document"
    ''' <summary>
    ''' Loads the client document page into its frame, passing the proposal id and case type. The
    ''' path set for section 8 and key 2 must have no query string of its own, because "?" is
    ''' appended here.
    ''' </summary>
    Private Sub getClientDocPath(ByVal iCaseType As Integer)
        Dim strClientPath As String
        Try
            iframeClientDoc.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        strClientPath = BPAMSCommon.getClientPath("ViewDcrcell1.aspx", 8, 2) & "?iProposalId=" & hidProposalID.Text & "&iCaseType=" & iCaseType
        iframeClientDoc.Attributes.Add("src", strClientPath)

    End Sub
#End Region

#Region "DSRemarks"
    ''' <summary>
    ''' Fills the remarks grid from one encoded string. Each entry ends in "&lt;br&gt;" and has the
    ''' form name$#$status$:$remarks$($date$)$, which becomes seven columns with fixed separators in
    ''' columns 1, 3 and 5. The legend text is set even when there are no remarks.
    ''' </summary>
    Private Sub fillDCRRemarks(ByVal sDCRCellRemark As String)

        lblDRemarks.Text = "Legends: CP:Conversion Pending, SP:Scrutiny Pending, SD:Scrutiny Done, SCD:Scrutiny Can't Done, DPR:Drawing Pass in Rules, VBO:Verified By Officer, FIR:Failed In Rules, PP:Printing Pending, PD:Printing Done"

        Dim objCommon As New fnCommon()
        Dim MyDataTable As New ArrayList()
        If Not Trim(sDCRCellRemark) = "" Then
            Dim astrRemarks() As String = Split(sDCRCellRemark, "<br>")
            If astrRemarks.Length > 0 Then
                ' The loop stops at Length - 2 because the string ends with "<br>", which makes
                ' the last split piece empty. For example, "A$#$SP$:$ok$($D$)$<br>" splits into
                ' two pieces and only the first is read. Text without a trailing "<br>" loses its
                ' last entry.
                For i As Integer = 0 To astrRemarks.Length - 2
                    Dim ssRemarks As FarPoint.Web.Spread.FpSpread
                    ssRemarks = fpDCRRemark
                    ' Adds one row at the end of the grid. iIndex is then that new row's index.
                    ssRemarks.Rows.Add(fpDCRRemark.Rows.Count, 1)
                    Dim iIndex As Integer = fpDCRRemark.Rows.Count - 1

                    ' The entry is peeled one marker at a time, each split passing its right-hand
                    ' part to the next. An entry missing any marker throws
                    ' IndexOutOfRangeException, which Page_Load reports.
                    Dim astrTemp() As String = Split(astrRemarks(i).ToString, "$#$")
                    Dim istrName As String = astrTemp(0).ToString
                    astrTemp = Split(astrTemp(1).ToString, "$:$")
                    Dim istrDwgSubStatus As String = astrTemp(0).ToString
                    astrTemp = Split(astrTemp(1).ToString, "$($")
                    Dim istrRemarks As String = astrTemp(0).ToString
                    astrTemp = Split(astrTemp(1).ToString, "$)$")
                    Dim istrDate As String = astrTemp(0).ToString

                    With ssRemarks
                        .Cells(iIndex, 0).Value = istrName
                        .Cells(iIndex, 1).Value = "->"
                        .Cells(iIndex, 2).Value = istrDwgSubStatus
                        .Cells(iIndex, 3).Value = ":"
                        .Cells(iIndex, 4).Value = istrRemarks
                        .Cells(iIndex, 5).Value = " "
                        .Cells(iIndex, 6).Value = istrDate
                    End With
                Next
            End If
        End If
    End Sub
#End Region

#Region "UserRemark"
    ''' <summary>
    ''' Adds one grid row per workflow step of the message that carries a remark, showing the
    ''' sender's name, designation and inward date. The flow list supplies only FlowId values, so
    ''' each step is reloaded in full. If no row is added, the grid is hidden and a "No User
    ''' Remarks" note shows instead.
    ''' </summary>
    Private Sub fillUserRemarks()

        Dim objCommon As New fnCommon()
        Dim objExpert As New HRMS.Expert()
        Dim objDesignation As New CoServer.Designation()
        Dim MyDataTable As New ArrayList()


        Dim objFlow As New CSWorkFlow.VMsgFlow()
        MyDataTable = CSWorkFlow.VMsgFlow.GetFlowOfMessage(MessageId)

        If MyDataTable.Count > 0 Then
            For iCount As Integer = 0 To MyDataTable.Count - 1
                Dim objMsgFlow As CSWorkFlow.VMsgFlow
                objMsgFlow = New CSWorkFlow.VMsgFlow(MyDataTable(iCount).FlowId)
                If Not objMsgFlow Is Nothing Then
                    With objMsgFlow
                        ' Only a remark that is exactly one space is skipped. An empty remark
                        ' still adds a row.
                        If Not .Remarks = " " Then
                            fpsUserRemarks.Rows.Add(fpsUserRemarks.Rows.Count, 1)
                            Dim iIndex As Integer = fpsUserRemarks.Rows.Count - 1
                            objExpert = New HRMS.Expert().GetExpertByID(.MsgFlowSrcId, "DataSource")
                            Dim strDesignation As String = ""
                            ' If the sender cannot be loaded, the name, designation and date cells
                            ' stay empty, but the remark itself is still written.
                            If Not objExpert Is Nothing Then
                                objDesignation = New CoServer.Designation().GetDesignationByID(objExpert.DesignationID)
                                If Not objDesignation Is Nothing Then
                                    strDesignation = objDesignation.DesignationName
                                End If
                                ' Stored names use "$" between their parts, and it is replaced
                                ' with a space for display.
                                fpsUserRemarks.Cells(iIndex, 0).Value = Strings.Replace(objExpert.Name, "$", " ")
                                fpsUserRemarks.Cells(iIndex, 1).Value = ":"
                                fpsUserRemarks.Cells(iIndex, 2).Value = "(" & strDesignation & ")"
                                fpsUserRemarks.Cells(iIndex, 3).Value = "-"
                                fpsUserRemarks.Cells(iIndex, 4).Value = Format(.InwardDate, "dd/MM/yyyy")
                            End If
                            fpsUserRemarks.Cells(iIndex, 5).Value = .Remarks
                        End If
                    End With
                End If
            Next
        End If
        If fpsUserRemarks.Rows.Count < 1 Then
            lblRemarks.Text = "No User Remarks"
            fpsUserRemarks.Visible = False
        End If
        ' Columns 6 to 8 are hidden before the height is fitted to the rows present.
        fpsUserRemarks.Columns(6).Visible = False
        fpsUserRemarks.Columns(7).Visible = False
        fpsUserRemarks.Columns(8).Visible = False
        fnCommon.setExactSpreadHeight(fpsUserRemarks, 0)
        objCommon = Nothing
        objExpert = Nothing
        objDesignation = Nothing
        objFlow = Nothing
    End Sub
#End Region

#Region "Department Remarks"
    ''' <summary>
    ''' Lists the proposal's status history, ordered by submission count, with the drawing, document
    ''' and site status codes turned into text. If there is no history, the grid is hidden and a "No
    ''' Rejection Remarks" note shows.
    ''' </summary>
    Private Sub fillRejectionRemarks(ByVal sProposalID As Integer)

        Dim objCommon As New fnCommon()
        Dim dtblProposalStatusHistory As New DataTable

        Dim objProposalStatusHistory As New BP_Proposal_StatusHistory
        dtblProposalStatusHistory = objProposalStatusHistory.GetProposalStatusHistory(sProposalID, 0, "", "", "", -1, -1, " submissioncount ", False).Tables(0)
        If dtblProposalStatusHistory.Rows.Count > 0 Then
            For i As Integer = 0 To dtblProposalStatusHistory.Rows.Count - 1
                ' The new grid row's index also indexes the data row, so this holds only while the
                ' grid starts empty. Otherwise the two would drift apart.
                FpRejectionRemarks.Rows.Add(FpRejectionRemarks.Rows.Count, 1)
                Dim iIndex As Integer = FpRejectionRemarks.Rows.Count - 1
                With FpRejectionRemarks
                    ' Names keep "$" separators in storage, and they become spaces here.
                    .Cells(iIndex, 0).Value = dtblProposalStatusHistory.Rows(iIndex).Item("Name").ToString.Replace("$", " ")
                    .Cells(iIndex, 1).Value = Drawingstatusvalue(dtblProposalStatusHistory.Rows(iIndex).Item("DwgSubStatus"))
                    .Cells(iIndex, 2).Value = dtblProposalStatusHistory.Rows(iIndex).Item("DwgRemarks")
                    .Cells(iIndex, 3).Value = DocStatus(dtblProposalStatusHistory.Rows(iIndex).Item("DocSubStatus"))
                    .Cells(iIndex, 4).Value = dtblProposalStatusHistory.Rows(iIndex).Item("DocRemarks")
                    .Cells(iIndex, 5).Value = SiteStatus(dtblProposalStatusHistory.Rows(iIndex).Item("SiteSubStatus"))
                    .Cells(iIndex, 6).Value = dtblProposalStatusHistory.Rows(iIndex).Item("SiteVisitRemarks")
                    .Cells(iIndex, 7).Value = dtblProposalStatusHistory.Rows(iIndex).Item("OtherRemarks")
                End With
            Next
            lblRRemarks.Visible = False
        Else
            lblRRemarks.Text = "No Rejection Remarks"
            FpRejectionRemarks.Visible = False

        End If
        fnCommon.setExactSpreadHeight(FpRejectionRemarks, 0)
        objCommon = Nothing
        objProposalStatusHistory = Nothing
    End Sub


    ''' <summary>
    ''' Turns a drawing sub-status code into display text. Only codes 0, 3, 6, 9, 10 and 12 have a
    ''' message, and every other code, including unknown ones, gives "-". The string argument is
    ''' converted for the numeric cases, so "6" gives "Drawing Rejected".
    ''' </summary>
    Public Function Drawingstatusvalue(ByVal sDrawingStatus As String) As String

        Select Case sDrawingStatus
            Case 0
                sDrawingStatus = "Drawing Not Attached"
            Case 1
                sDrawingStatus = "-"
            Case 2
                sDrawingStatus = "-"
            Case 3
                sDrawingStatus = "Drawing Not Informat"
            Case 4
                sDrawingStatus = "-"
            Case 5
                sDrawingStatus = "-"
            Case 6
                sDrawingStatus = "Drawing Rejected"
            Case 7
                sDrawingStatus = "-"
            Case 8
                sDrawingStatus = "-"
            Case 9
                sDrawingStatus = "Conversion CanNot Done"
            Case 10
                sDrawingStatus = "Scrutiny CanNot Done"
            Case 11
                sDrawingStatus = "-"
            Case 12
                sDrawingStatus = "Failed In Rules"
            Case 13
                sDrawingStatus = "-"
            Case Else
                sDrawingStatus = "-"
        End Select
        Return sDrawingStatus
    End Function

    ''' <summary>
    ''' Only document codes 0 and 2 have a message. All other codes give "-".
    ''' </summary>
    Private Function DocStatus(ByVal sDocStatus As String) As String

        Select Case sDocStatus
            Case 0
                sDocStatus = "Document Not Recieve"
            Case 1
                sDocStatus = "-"
            Case 2
                sDocStatus = "Document Not Valid"
            Case 3
                sDocStatus = "-"
            Case Else
                sDocStatus = "-"
        End Select
        Return sDocStatus
    End Function

    ''' <summary>
    ''' Only site code 1 has a message. All other codes give "-".
    ''' </summary>
    Private Function SiteStatus(ByVal sSiteStatus As String) As String

        Select Case sSiteStatus
            Case 0
                sSiteStatus = "-"
            Case 1
                sSiteStatus = "Sitevisit Rejected"
            Case 2
                sSiteStatus = "-"
            Case Else
                sSiteStatus = "-"
        End Select
        Return sSiteStatus
    End Function
#End Region

#Region "Fill Basic Information"
    ''' <summary>
    ''' Loads the basic information page into its frame. The master condition for ViewDcrcell.aspx
    ''' and key 4 is a "$#$"-separated list, and element 2 is that page. fillProposalDetails uses
    ''' element 1 and the Ajax handler uses element 3.
    ''' </summary>
    Private Sub fillBascicInformation()
        Try
            IfBasic.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        Dim aFileArr() As String = Split(seConfigBPAMS.XMLRead.xmlreadMasterCondition("ViewDcrcell.aspx", 4), "$#$")
        Dim sResult, sProposalComponent As String
        ' With four or fewer elements, sResult stays Nothing and the frame gets no usable src.
        If aFileArr.Length > 3 Then
            sProposalComponent = aFileArr(2).ToString
            sResult = sProposalComponent & "?MessageId=" & MessageId
        End If
        IfBasic.Attributes.Add("src", sResult)
    End Sub
#End Region

#Region "fill Proposal Details"
    ''' <summary>
    ''' Loads the proposal details page into its frame. Unless Mode is 2, it also marks the current
    ''' workflow step as opened by writing to the flow records.
    ''' </summary>
    Private Sub fillProposalDetails()
        Try
            IframePropDetails.Attributes.Remove("src")
        Catch ex As Exception

        End Try

        Dim aFileArr() As String = Split(seConfigBPAMS.XMLRead.xmlreadMasterCondition("ViewDcrcell.aspx", 4), "$#$")
        Dim sResult, sProposalComponent As String

        If aFileArr.Length > 3 Then
            sProposalComponent = aFileArr(1).ToString
            If sProposalComponent <> "" Then

                ' Element 1 may carry a height after "$_$". For example, "Details.aspx$_$300px"
                ' sets the frame height to 300px and loads "Details.aspx?MessageId=...&iVal=3".
                Dim aFile() As String = Split(sProposalComponent, "$_$")
                If aFile.Length > 1 Then
                    IframePropDetails.Style.Add("height", aFile(1).ToString)
                End If
                sResult = aFile(0).ToString & "?MessageId=" & MessageId & "&iVal=3"
            End If
        End If

        IframePropDetails.Attributes.Add("src", sResult)
        ' Viewing the page changes workflow data, but only on the first request, since this method
        ' is called only then. A missing mode reads as 0 and so takes this branch.
        If Mode <> 2 Then


            Dim objFlow As New CSWorkFlow.VMsgFlow(FlowId)
            Dim objFlowTarget As New CSWorkFlow.VMsgFlowTarget(FlowId)

            ' When ResponderActive is already 4, neither record is changed.
            If objFlowTarget.ResponderActive <> 4 Then
                With objFlow
                    ' A flow status of 4 is kept, and any other status becomes 1 before both
                    ' records are saved.
                    If .FlowStatus <> 4 Then
                        .FlowStatus = 1
                    Else
                        .FlowStatus = 4
                    End If
                    .Update()
                End With
                With objFlowTarget
                    .ResponderActive = 2
                    .Update()
                End With

            End If
        End If

    End Sub
#End Region

#Region "Fill Proposal Flow"
    Private Sub fillProposalFlow()
        Try
            ifrmFlow.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' The flow page URL is fixed relative to this page, and only the message id varies.
        ifrmFlow.Attributes.Add("src", "../CommonPages/flowPage.aspx?MessageId=" & MessageId)
    End Sub
#End Region

#Region "fill attachment details"
    ''' <summary>
    ''' Lists the message's approved .DWG drawings. Each file name links to the client function
    ''' Download with the row index. Attached_Click reruns the same query and uses that index, so
    ''' the query arguments here and there must stay identical. Errors are shown in lblerror, and
    ''' the grid is still sized afterwards.
    ''' </summary>
    Private Sub fillAttachmentDetails(ByVal iDWGStatus As Integer)
        Dim objDocument As New CSMsgFLow.VMsgDocument()
        Dim objExpert As New HRMS.Expert()

        Dim objCommon As New fnCommon()
        Dim dtblAttachment As New DataTable
        Try
            dtblAttachment = CSMsgFLow.VMsgDocument.GetApprovedDrawing(hidMsgID.Text, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
            If dtblAttachment.Rows.Count > 0 Then
                Dim iIndex As Integer
                ' The attachment count is kept in a hidden field for the page's client side.
                hidAttachedCnt.Text = dtblAttachment.Rows.Count
                Dim ssAttachment As FarPoint.Web.Spread.SheetView
                ssAttachment = fpAttachment.ActiveSheetView
                ssAttachment.Rows.Count = dtblAttachment.Rows.Count
                ssAttachment.RowHeader.Columns(0).Resizable = False
                Dim iDesig As Integer
                For iIndex = 0 To ssAttachment.Rows.Count - 1
                    ' The row index, not a database id, is what the client passes back.
                    Dim lngAttachId As Long = iIndex
                    ssAttachment.Cells(iIndex, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\txt.gif")
                    ssAttachment.Cells(iIndex, 1).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Download(" & lngAttachId & ")", "", "_self")
                    ssAttachment.Cells(iIndex, 1).Value = dtblAttachment.Rows(iIndex).Item("AttachedFileName")
                    ssAttachment.Cells(iIndex, 2).Value = "Added By"
                    ssAttachment.Cells(iIndex, 3).Value = " :"
                    iDesig = dtblAttachment.Rows(iIndex).Item("AttachedBy")
                    objExpert = objExpert.GetExpertByID(iDesig, "DataSource")
                    ssAttachment.Cells(iIndex, 4).Value = Strings.Replace(objExpert.Name, "$", " ")
                    ssAttachment.Cells(iIndex, 5).Value = "Date"
                    ssAttachment.Cells(iIndex, 6).Value = " :"
                    ' The date part comes from fnCommon.ConvertDate and is followed by the long
                    ' time of the same value.
                    ssAttachment.Cells(iIndex, 7).Value = objCommon.ConvertDate(dtblAttachment.Rows(iIndex).Item("AttachedOn")) & " " & FormatDateTime(dtblAttachment.Rows(iIndex).Item("AttachedOn"), DateFormat.LongTime)
                    ' The stored attachment path sits in hidden column 8.
                    ssAttachment.Cells(iIndex, 8).Value = dtblAttachment.Rows(iIndex).Item("Attachment")
                    ssAttachment.Columns(8).Visible = False


                    If dtblAttachment.Rows(iIndex).Item("FolderName").ToString.Trim <> "" Then

                        ' Backslashes are doubled and single quotes escaped so the folder name
                        ' survives as a JavaScript string literal. For example, A\B becomes
                        ' 'A\\B'.
                        ssAttachment.Cells(iIndex, 9).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Reports('" & dtblAttachment.Rows(iIndex).Item("FolderName").ToString.Replace("\", "\\").Replace("'", "\'") & "')", "", "_self")
                        ssAttachment.Cells(iIndex, 9).Value = "Reports"

                    End If
                Next
                ' For these sub-status codes, only the first row in query order is greyed and
                ' given the check icon.
                If iDWGStatus = 5 Or iDWGStatus = 7 Or iDWGStatus = 8 Or _
                    iDWGStatus = 11 Or iDWGStatus = 14 Then
                    ssAttachment.Rows(0).BackColor = System.Drawing.Color.LightGray
                    ssAttachment.Cells(0, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\check.gif")

                End If
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
        fnCommon.setExactSpreadHeight(fpAttachment, 0)
        objDocument = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Fills the mandatory, optional and full document grids from three checklist queries that
    ''' differ only in their second argument (1, 2 and 3). Each row's DocumentID goes into the row
    ''' tag, and the stored attachment path goes into hidden column 5 for DocAttachmentClick to read
    ''' back by row index.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal lngProposalId As Long, ByVal piDeptID As Integer, ByVal sCasetype As String)
        Dim objCommon As New fnCommon()
        Dim iRepeat As Integer

        fnCommon.SetSpreadHeaders(fpMandatoryDocuments.ActiveSheetView)
        fnCommon.SetSpreadHeaders(fpOptionalDocuments.ActiveSheetView)
        fnCommon.SetSpreadHeaders(FpAllDocuments.ActiveSheetView)

        Dim objNoticeDoc As New RALNETEC.BPAMS.NT_DocumentMaster
        Dim objDocList As New CSMsgFLow.VMsgDocument()
        Dim dtblDocList As DataTable
        Dim dtblManDocList As DataTable
        Dim dtblOptDocList As DataTable

        iRepeat = 0
        ' Row counts are cleared first so an empty result leaves an empty grid rather than stale
        ' rows.
        fpMandatoryDocuments.ActiveSheetView.Rows.Count = 0
        fpOptionalDocuments.ActiveSheetView.Rows.Count = 0
        FpAllDocuments.ActiveSheetView.Rows.Count = 0
        dtblManDocList = objNoticeDoc.GetDocumentCheckList(sCasetype, 1, lngProposalId, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, piDeptID, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)

        If dtblManDocList.Rows.Count > 0 Then
            Dim ssManDoc As FarPoint.Web.Spread.SheetView
            ssManDoc = fpMandatoryDocuments.ActiveSheetView
            ssManDoc.Columns(5).Visible = False
            ssManDoc.Rows.Count = dtblManDocList.Rows.Count
            For iRepeat = 0 To ssManDoc.Rows.Count - 1
                ssManDoc.Rows(iRepeat).Tag = dtblManDocList.Rows(iRepeat).Item("DocumentID")
                ssManDoc.Cells(iRepeat, 0).Value = dtblManDocList.Rows(iRepeat).Item("AttachedFlag")
                ssManDoc.Cells(iRepeat, 1).Value = dtblManDocList.Rows(iRepeat).Item("DocumentName")
                ' Page numbers of 0 or less are left blank rather than shown.
                If dtblManDocList.Rows(iRepeat).Item("PageNo") > 0 Then
                    ssManDoc.Cells(iRepeat, 2).Value = dtblManDocList.Rows(iRepeat).Item("PageNo")
                End If
                If dtblManDocList.Rows(iRepeat).Item("PageToNo") > 0 Then
                    ssManDoc.Cells(iRepeat, 3).Value = dtblManDocList.Rows(iRepeat).Item("PageToNo")
                End If
                ' A link appears only when a stored attachment path is present. Its row index is
                ' what the client sends back through hidDocAttachRowID.
                If Trim(dtblManDocList.Rows(iRepeat).Item("Attachment")) <> "" Then
                    ssManDoc.Cells(iRepeat, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:DownloadDocAttach(" & iRepeat & " )", "", "_self")
                    ssManDoc.Cells(iRepeat, 4).Value = dtblManDocList.Rows(iRepeat).Item("AttachmentFileName")
                    ssManDoc.Cells(iRepeat, 5).Value = dtblManDocList.Rows(iRepeat).Item("Attachment")
                End If
            Next
        Else
            fpMandatoryDocuments.ActiveSheetView.Rows.Count = 0
        End If
        dtblOptDocList = objNoticeDoc.GetDocumentCheckList(sCasetype, 2, lngProposalId, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, piDeptID, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
        If dtblOptDocList.Rows.Count > 0 Then
            Dim ssOptDoc As FarPoint.Web.Spread.SheetView
            ssOptDoc = fpOptionalDocuments.ActiveSheetView
            ssOptDoc.Columns(5).Visible = False

            ssOptDoc.Rows.Count = dtblOptDocList.Rows.Count
            For iRepeat = 0 To ssOptDoc.Rows.Count - 1
                ssOptDoc.Rows(iRepeat).Tag = dtblOptDocList.Rows(iRepeat).Item("DocumentID")
                ssOptDoc.Cells(iRepeat, 0).Value = dtblOptDocList.Rows(iRepeat).Item("AttachedFlag")
                ssOptDoc.Cells(iRepeat, 1).Value = dtblOptDocList.Rows(iRepeat).Item("DocumentName")
                If dtblOptDocList.Rows(iRepeat).Item("PageNo") > 0 Then
                    ssOptDoc.Cells(iRepeat, 2).Value = dtblOptDocList.Rows(iRepeat).Item("PageNo")
                End If
                If dtblOptDocList.Rows(iRepeat).Item("PageToNo") > 0 Then
                    ssOptDoc.Cells(iRepeat, 3).Value = dtblOptDocList.Rows(iRepeat).Item("PageToNo")
                End If
                If Trim(dtblOptDocList.Rows(iRepeat).Item("Attachment")) <> "" Then
                    ' The optional and full grids both call DownloadConditionalDocAttach, while
                    ' the mandatory grid calls DownloadDocAttach.
                    ssOptDoc.Cells(iRepeat, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:DownloadConditionalDocAttach(" & iRepeat & " )", "", "_self")
                    ssOptDoc.Cells(iRepeat, 4).Value = dtblOptDocList.Rows(iRepeat).Item("AttachmentFileName")
                    ssOptDoc.Cells(iRepeat, 5).Value = dtblOptDocList.Rows(iRepeat).Item("Attachment")
                End If
            Next
        Else
            fpOptionalDocuments.ActiveSheetView.Rows.Count = 0
        End If
        dtblDocList = objNoticeDoc.GetDocumentCheckList(sCasetype, 3, lngProposalId, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, piDeptID, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
        If dtblDocList.Rows.Count > 0 Then
            Dim ssAllDoc As FarPoint.Web.Spread.SheetView
            ssAllDoc = FpAllDocuments.ActiveSheetView
            ssAllDoc.Columns(5).Visible = False
            ssAllDoc.Rows.Count = dtblDocList.Rows.Count
            For iRepeat = 0 To ssAllDoc.Rows.Count - 1
                ssAllDoc.Rows(iRepeat).Tag = dtblDocList.Rows(iRepeat).Item("DocumentID")
                ssAllDoc.Cells(iRepeat, 0).Value = dtblDocList.Rows(iRepeat).Item("AttachedFlag")
                ssAllDoc.Cells(iRepeat, 1).Value = dtblDocList.Rows(iRepeat).Item("DocumentName")
                If dtblDocList.Rows(iRepeat).Item("PageNo") > 0 Then
                    ssAllDoc.Cells(iRepeat, 2).Value = dtblDocList.Rows(iRepeat).Item("PageNo")
                End If
                If dtblDocList.Rows(iRepeat).Item("PageToNo") > 0 Then
                    ssAllDoc.Cells(iRepeat, 3).Value = dtblDocList.Rows(iRepeat).Item("PageToNo")
                End If
                If Trim(dtblDocList.Rows(iRepeat).Item("Attachment")) <> "" Then
                    ssAllDoc.Cells(iRepeat, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:DownloadConditionalDocAttach(" & iRepeat & " )", "", "_self")
                    ssAllDoc.Cells(iRepeat, 4).Value = dtblDocList.Rows(iRepeat).Item("AttachmentFileName")
                    ssAllDoc.Cells(iRepeat, 5).Value = dtblDocList.Rows(iRepeat).Item("Attachment")
                End If
            Next
        Else
            FpAllDocuments.ActiveSheetView.Rows.Count = 0
        End If
        ' Each grid is fitted to its row count after all three are filled.
        fnCommon.setExactSpreadHeight(fpMandatoryDocuments, 0)
        dtblManDocList = Nothing
        fnCommon.setExactSpreadHeight(fpOptionalDocuments, 0)
        dtblOptDocList = Nothing
        fnCommon.setExactSpreadHeight(FpAllDocuments, 0)
        dtblDocList = Nothing

    End Sub
#Region "Download Document Attchment"
    ''' <summary>
    ''' Streams one checklist attachment to the browser. sFP is "FPM" for the mandatory grid or
    ''' "FPO" for the optional grid, and the row comes from hidDocAttachRowID. The stored path's
    ''' part after \Doc\DocDepo\ is looked for under the proposal's OwnerDoc folder first, then the
    ''' full stored path under the upload root.
    ''' </summary>
    Private Sub DocAttachmentClick(ByVal sFP As String)
        Dim sPath As String

        Dim iFileNo As Integer
        Dim objclsDocMgmt As New RALNETEC.BPAMS.ProposalAppendixA
        objclsDocMgmt.getCALRERAProposalAppendixA(1, hidProposalID.Text)
        Dim lstrProMasterPath As String = BPAMSCommon.getFilePath(hidProposalID.Text)
        objclsDocMgmt = Nothing

        iFileNo = hidDocAttachRowID.Text

        Dim sFileName As String
        Dim ssDocument As FarPoint.Web.Spread.SheetView

        Dim sSavedFileName As String
        Dim sClientName As String
        If sFP = "FPM" Then
            ssDocument = fpMandatoryDocuments.ActiveSheetView
            sSavedFileName = ssDocument.Cells(iFileNo, 5).Value
            sClientName = ssDocument.Cells(iFileNo, 4).Value
            ssDocument = Nothing
        ElseIf sFP = "FPO" Then
            ssDocument = fpOptionalDocuments.ActiveSheetView
            sSavedFileName = ssDocument.Cells(iFileNo, 5).Value
            sClientName = ssDocument.Cells(iFileNo, 4).Value
            ssDocument = Nothing
        End If
        ' For example, a stored path "X\Doc\DocDepo\p\f.pdf" gives the tail "p\f.pdf", checked at
        ' root & proposal folder & "\OwnerDoc\p\f.pdf". A path without the marker splits into one
        ' piece and gets the "File Does not Exist!" message.
        Dim arryFilePath() As String = Split(sSavedFileName, "\Doc\DocDepo\")
        Dim FilesToCopyPath As String
        If arryFilePath.Length > 1 Then
            Dim sPathNew As String = arryFilePath(1)
            Dim filePath As String = UploadedFilePhysicalPath()
            FilesToCopyPath = filePath & lstrProMasterPath & "\OwnerDoc\" & sPathNew

            If File.Exists(FilesToCopyPath) = True Then
                sPath = FilesToCopyPath
            Else
                sPath = filePath & sSavedFileName
            End If
            Dim fileToDownload As New FileInfo(sPath)
            Dim sdownloadFileName As String = sPathNew


            If fileToDownload.Exists Then


                ' The buffer is cleared so no page markup precedes the file bytes. The client-side
                ' name from column 4 becomes the download name.
                Response.Clear()

                Response.AddHeader("Content-Disposition", _
                "attachment; filename=" & sClientName)

                Response.AddHeader("Content-Length", fileToDownload.Length.ToString())

                Response.ContentType = "application/octet-stream"

                Response.WriteFile(fileToDownload.FullName)
                ' Ending the response stops the page from rendering after the file.
                Response.End()

            Else

                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If

        objclsDocMgmt = Nothing
    End Sub
#End Region


    ''' <summary>
    ''' Fills the challan grid and sets hidPaymentStatus. The old tables report payment by summing
    ''' reconciled amounts, and the new tables report a status flag per challan. In both paths
    ''' hidPaymentStatus holds the result for the last challan listed.
    ''' </summary>
    Private Sub fillChallanDetails()


        Dim dblHeadsAmount As Double
        Dim dblSumChallanAmount As Double
        Dim dblTotalAmount As Double
        Dim iChIndex As Integer
        Dim sSubType As String
        Dim isNewDb As Boolean
        ' The query override is used when present. Otherwise only a configuration value of NEW,
        ' compared case-insensitively, selects the new tables.
        If Trim(DataBaseUsed) = "" Then
            If GetConfigValue("DataBaseUsed") <> "" Then
                If UCase(GetConfigValue("DataBaseUsed")) = "NEW" Then
                    isNewDb = True
                Else
                    isNewDb = False
                End If
            Else
                isNewDb = False
            End If
        Else
            If Trim(UCase(DataBaseUsed)) = "NEW" Then
                isNewDb = True
            Else
                isNewDb = False
            End If
        End If
        Dim objCommon As New fnCommon
        Dim dsBudget As New DataSet
        Try
            If Not isNewDb Then
                Dim objBudgetChallanDetails As New RALNETEC.BPAMS.CALRERABudgetChallanDetails
                Dim objCalreraChallan As New RALNETEC.BPAMS.CALRERAChallan
                Dim objReconcilChallan As New RALNETEC.BPAMS.CALRERAReconcilChallan
                fnCommon.SetSpreadHeaders(fpChallanInformation.ActiveSheetView)
                dsBudget = objCalreraChallan.GetChallanRecord(hidProposalID.Text, -1, "ALL", "ALL", #1/1/1900#, #1/1/1900#, 2, "", System.Windows.Forms.SortOrder.Ascending, -1, "", "", False, 1, "0", 0, "")
                Dim ssChallan As FarPoint.Web.Spread.FpSpread
                ssChallan = fpChallanInformation
                If Not dsBudget Is Nothing Then
                    ' On the old path the row count is set even when the result is empty, which
                    ' clears the grid.
                    ssChallan.Rows.Count = dsBudget.Tables(0).Rows.Count
                    If dsBudget.Tables(0).Rows.Count > 0 Then
                        For iChIndex = 0 To dsBudget.Tables(0).Rows.Count - 1
                            ssChallan.Rows(iChIndex).Tag = dsBudget.Tables(0).Rows(iChIndex).Item("ChallanID")
                            sSubType = dsBudget.Tables(0).Rows(iChIndex).Item("ChallanType")
                            Dim sChallanStatus As String = Trim(dsBudget.Tables(0).Rows(iChIndex).Item("ChallanStatus"))
                            ' The row tag carries the ChallanID into the ShowDetails link, along
                            ' with the proposal id.
                            ssChallan.Cells(iChIndex, 0).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowDetails(" & ssChallan.Rows(iChIndex).Tag & "," & hidProposalID.Text & ")", Config_Session.ImagePath() & "..\images\icons\print.gif", """_self""")
                            ' A blank challan number is shown as "-".
                            ssChallan.Cells(iChIndex, 1).Text = IIf(dsBudget.Tables(0).Rows(iChIndex).Item("ChallanNo").trim.length = 0, "-", dsBudget.Tables(0).Rows(iChIndex).Item("ChallanNo"))

                            Dim dsReconcil As DataSet
                            dsReconcil = objReconcilChallan.getReconcilationChallanByID(dsBudget.Tables(0).Rows(iChIndex).Item("ChallanID"), -1)
                            ' Adds up every reconciled amount for this challan and joins the
                            ' receipt numbers with " , ".
                            For iReconIndex As Integer = 0 To dsReconcil.Tables(0).Rows.Count - 1
                                dblHeadsAmount = dsReconcil.Tables(0).Rows(iReconIndex).Item("ChallanAmount")
                                dblSumChallanAmount = dblSumChallanAmount + dblHeadsAmount
                                If Trim(ssChallan.Cells(iChIndex, 2).Value) <> "" Then
                                    ' Comparing with Nothing treats it as an empty string, so this
                                    ' tests whether the part before the first "/" is non-empty.
                                    ' For example, "R12/2" gives "R12", while "/5" has an empty
                                    ' first part and is kept whole.
                                    If Split(dsReconcil.Tables(0).Rows(iReconIndex).Item("ReceiptNo"), "/")(0) <> Nothing Then
                                        ssChallan.Cells(iChIndex, 2).Value = ssChallan.Cells(iChIndex, 2).Value & " , " & Split(dsReconcil.Tables(0).Rows(iReconIndex).Item("ReceiptNo"), "/")(0)
                                    Else
                                        ssChallan.Cells(iChIndex, 2).Value = ssChallan.Cells(iChIndex, 2).Value & " , " & dsReconcil.Tables(0).Rows(iReconIndex).Item("ReceiptNo")
                                    End If
                                Else
                                    If Split(dsReconcil.Tables(0).Rows(iReconIndex).Item("ReceiptNo"), "/")(0) <> Nothing Then
                                        ssChallan.Cells(iChIndex, 2).Value = Split(dsReconcil.Tables(0).Rows(iReconIndex).Item("ReceiptNo"), "/")(0)
                                    Else
                                        ssChallan.Cells(iChIndex, 2).Value = dsReconcil.Tables(0).Rows(iReconIndex).Item("ReceiptNo")
                                    End If

                                End If
                            Next
                            dblTotalAmount = dsBudget.Tables(0).Rows(iChIndex).Item("TotalChallanAmount")
                            ' For example, a total of 500 with receipts of 200 and 300 gives "Yes"
                            ' and a receipt link. A single receipt of 200 gives "Partially Paid",
                            ' and no receipts give "No". A sum above the total also gives "No",
                            ' and a total of 0 with no receipts gives "Yes".
                            If (dblTotalAmount = dblSumChallanAmount) Then
                                ssChallan.Cells(iChIndex, 3).Text = "Yes"
                                hidPaymentStatus.Text = "paid"
                                ssChallan.Cells(iChIndex, 5).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowReceiptDetails(" & ssChallan.Rows(iChIndex).Tag & "," & hidProposalID.Text & ")", Config_Session.ImagePath() & "..\images\icons\print.gif", """_self""")
                            Else
                                If dblSumChallanAmount > 0 And dblTotalAmount > dblSumChallanAmount Then
                                    ssChallan.Cells(iChIndex, 3).Text = "Partially Paid"
                                    hidPaymentStatus.Text = "Unpaid"
                                Else
                                    ssChallan.Cells(iChIndex, 3).Text = "No"
                                    hidPaymentStatus.Text = "Unpaid"
                                End If
                            End If
                            ssChallan.Cells(iChIndex, 4).Text = dsBudget.Tables(0).Rows(iChIndex).Item("TotalChallanAmount")
                            ssChallan.Cells(iChIndex, 6).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowLogic(" & ssChallan.Rows(iChIndex).Tag & ")", Config_Session.ImagePath() & "..\images\icons\edit.gif", """_self""")
                            ' The accumulators are cleared so the next challan's sum starts from
                            ' 0.
                            dblHeadsAmount = 0
                            dblTotalAmount = 0
                            dblSumChallanAmount = 0
                        Next
                    End If
                End If
                ssChallan = Nothing
                objCalreraChallan = Nothing
            Else
                Dim objBChallan As New RALNETEC.BPAMS.B_ProposalChallans
                Dim objBChallanHead As New RALNETEC.BPAMS.B_ProposalChallanHeads
                dsBudget = objBChallan.GetChallanRecordByProposalId(hidProposalID.Text, -1, 1, #1/1/1900#, #1/1/1900#, -1, "", System.Windows.Forms.SortOrder.Ascending, -1, "-1", "", "-1", "-1", False, "")
                Dim ssChallan As FarPoint.Web.Spread.FpSpread
                ssChallan = fpChallanInformation
                If Not dsBudget Is Nothing Then
                    If dsBudget.Tables(0).Rows.Count > 0 Then
                        ssChallan.Rows.Count = dsBudget.Tables(0).Rows.Count
                        For iChIndex = 0 To dsBudget.Tables(0).Rows.Count - 1
                            ssChallan.Rows(iChIndex).Tag = dsBudget.Tables(0).Rows(iChIndex).Item("ChallanID")
                            sSubType = dsBudget.Tables(0).Rows(iChIndex).Item("ChallanType")
                            Dim sChallanStatus As String = Trim(dsBudget.Tables(0).Rows(iChIndex).Item("PaymentStatus"))
                            ssChallan.Cells(iChIndex, 0).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowDetails(" & ssChallan.Rows(iChIndex).Tag & "," & hidProposalID.Text & ")", Config_Session.ImagePath() & "..\images\icons\print.gif", """_self""")
                            ssChallan.Cells(iChIndex, 1).Text = IIf(dsBudget.Tables(0).Rows(iChIndex).Item("ChallanNo").trim.length = 0, "-", dsBudget.Tables(0).Rows(iChIndex).Item("ChallanNo"))
                            ' Any PaymentStatus other than 0 counts as paid. The first receipt
                            ' number found for the challan is then shown.
                            If Not (sChallanStatus = 0) Then
                                hidPaymentStatus.Text = "paid"
                                ssChallan.Cells(iChIndex, 3).Text = "paid"
                                ssChallan.Cells(iChIndex, 5).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowReceiptDetails(" & ssChallan.Rows(iChIndex).Tag & "," & hidProposalID.Text & ")", Config_Session.ImagePath() & "..\images\icons\print.gif", """_self""")
                                Dim objBReceipt As New RALNETEC.BPAMS.B_ProposalChallanReceipt
                                Dim dsReceiptPPNo As New DataSet()
                                dsReceiptPPNo = objBReceipt.getReconcilationChallanByID(ssChallan.Rows(iChIndex).Tag, -1)
                                If Not dsReceiptPPNo Is Nothing AndAlso dsReceiptPPNo.Tables.Count > 0 AndAlso dsReceiptPPNo.Tables(0).Rows.Count > 0 Then
                                    ssChallan.Cells(iChIndex, 2).Text = dsReceiptPPNo.Tables(0).Rows(0).Item("ReceiptNo")
                                End If

                            Else
                                hidPaymentStatus.Text = "Unpaid"
                                ssChallan.Cells(iChIndex, 3).Text = "Unpaid"
                            End If
                            ssChallan.Cells(iChIndex, 4).Text = dsBudget.Tables(0).Rows(iChIndex).Item("TotalAmountByAuthority")
                            ssChallan.Cells(iChIndex, 6).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowLogic(" & ssChallan.Rows(iChIndex).Tag & ")", Config_Session.ImagePath() & "..\images\icons\edit.gif", """_self""")
                        Next
                    Else
                        ' On the new path, an empty or missing challan list sets the status to
                        ' "No" rather than "Unpaid".
                        hidPaymentStatus.Text = "No"
                    End If
                Else
                    hidPaymentStatus.Text = "No"
                End If
                ssChallan = Nothing
                objBChallan = Nothing
            End If


        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
#Region "Download XML"
    Private Sub DownloadXML()
        Dim sCompleteFile As String
        Dim sFile As String
        Try
            Dim sFilePath As String = BPAMSCommon.getFilePath(hidProposalID.Text) & "\"
            Dim sSeverName As String
            sSeverName = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")
            sFile = "Data.xml"
            Dim filePath As String
            filePath = UploadedFilePhysicalPath()
            Dim Path As String = filePath & sFilePath & sFile

            If System.IO.File.Exists(Path) = True Then
                Dim str As String = sFilePath
                str = Strings.Replace(str, "\", "/")
                str = sSeverName & str & sFile
                RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(2,'" & str & "');")
            Else
                RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(0,'" & sSeverName & "Proposal/blank.htm');")
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
#End Region

#Region "Download PDF"
    ''' <summary>
    ''' Builds the certificate path from the temp number, with "/" replaced by "_". For example,
    ''' "T/5" gives "T_5.PDF" in the Certificates folder. ValidateFilPath then reports it to the
    ''' client, and any exception is ignored, so the client then gets no script.
    ''' </summary>
    Private Sub DownloadPDF()

        Try

            Dim strPDFName As String = Strings.Replace(hidTempno.Value, "/", "_")
            Dim sFile As String
            Dim sPath As String
            sFile = BPAMSCommon.getFilePath(hidProposalID.Text) & "\Certificates\\" & strPDFName & ".PDF"
            ValidateFilPath(sFile)
        Catch ex As Exception

        End Try

    End Sub

#End Region
#Region "Print Drawing"

    ''' <summary>
    ''' Prepares the print folder under Proposal\&lt;folder&gt; in the upload root, creating its
    ''' Images and Report folders and copying the template Data.XML and the organisation logo. It
    ''' then rewrites the INVOKEID node of that Data.xml. Each copy step ignores its own errors, so
    ''' the later steps still run.
    ''' </summary>
    Private Sub PrintDrawing()
        Dim strOrganizationShortName As String = Config_Session.SessionValue(Config_Session.enConfigKeys.OrganizationShortName)
        Dim strPrintFolderPath As String = "Proposal\" & hidFolder.Value
        Dim strPrintFilePath As String = ""
        Dim strPrintImagePath As String = strPrintFolderPath & "\Images"
        Dim strPrintReportPath As String = strPrintFolderPath & "\Report"
        Dim strDataXML As String
        Dim strUploadedFilePath As String = UploadedFilePhysicalPath()
        ' Copy Files to print folder
        Try
            strPrintFilePath = strUploadedFilePath & strPrintFolderPath
            If Not Directory.Exists(strPrintFilePath) Then
                Directory.CreateDirectory(strPrintFilePath)
            End If
            ' An existing Data.XML in the print folder is kept, and the template is copied only
            ' when it is absent.
            If Not File.Exists(strPrintFilePath & "\Data.XML") Then
                File.Copy(strUploadedFilePath & "Proposal\Data.XML", strPrintFilePath & "\Data.XML")
            End If
        Catch ex As Exception

        End Try

        Try
            strPrintImagePath = strUploadedFilePath & strPrintImagePath
            If Not Directory.Exists(strPrintImagePath) Then
                Directory.CreateDirectory(strPrintImagePath)
            End If
        Catch ex As Exception

        End Try

        Try
            strPrintReportPath = strUploadedFilePath & strPrintReportPath
            If Not Directory.Exists(strPrintReportPath) Then
                ' The logo is copied only when the Report folder is newly created, so a later logo
                ' change is not picked up for an existing folder.
                Directory.CreateDirectory(strPrintReportPath)
                File.Copy(strUploadedFilePath & "Proposal\logo_" & strOrganizationShortName & ".jpg", strPrintReportPath & "\logo_TELRILIO.jpg")
            End If
        Catch ex As Exception

        End Try
        Dim objxmldoc As Object
        objxmldoc = New Object()
        Dim strFilePath As String = strPrintFilePath & "\Data.xml"
        objxmldoc = CreateObject("Microsoft.XMLDOM")
        objxmldoc.load(strFilePath)
        Dim objXML = New RALNETEC.BPAMS.clsXML
        objXML.XMLFilePath = strFilePath
        objXML.LoadXML()
        strDataXML = GetConfigValue("DataXML")
        Dim bFlagAutoDCR As Boolean = False
        Dim bFlagPropDetl As Boolean = False
        ' A DataXML setting of "new", compared trimmed and case-insensitively, selects
        ' AUTODCR_CHECKS with id 1. Anything else selects PROPOSAL_DETAILS with id 2.
        If Not strDataXML Is Nothing Then

            If Trim(strDataXML).ToLower = "new" Then
                bFlagAutoDCR = True
            End If
        End If

        If bFlagAutoDCR Then
            Try
                ' The existence check covers the case where the template copy above failed.
                If Not objXML Is Nothing And System.IO.File.Exists(strFilePath) Then
                    ' An existing INVOKEID node is removed first so the file ends with a single
                    ' node carrying the new value.
                    If objXML.chkNodeExists("INVOKEID") Then
                        objXML.RemoveNode("INVOKEID")
                        objXML.addNode("INVOKEID", "1", "AUTODCR_CHECKS", "NA", False, "NA", "NA", "Name")
                    Else
                        objXML.addNode("INVOKEID", "1", "AUTODCR_CHECKS", "NA", False, "NA", "NA", "Name")
                    End If
                End If
            Catch ex As Exception

            End Try
        Else
            Try
                If Not objXML Is Nothing And System.IO.File.Exists(strFilePath) Then
                    If objXML.chkNodeExists("INVOKEID") Then
                        objXML.RemoveNode("INVOKEID")
                        objXML.addNode("INVOKEID", "2", "PROPOSAL_DETAILS", "NA", False, "NA", "NA", "Name")
                    Else
                        objXML.addNode("INVOKEID", "2", "PROPOSAL_DETAILS", "NA", False, "NA", "NA", "Name")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
        ' The save runs even when the node update raised an error.
        objXML.SaveXML()

    End Sub

#End Region

#Region "ValidateFilPath"
    ''' <summary>
    ''' sPath is relative to the upload root. If the file exists there, the client gets
    ''' clkDownload(1, url) with backslashes turned into slashes. Otherwise it gets clkDownload(0,
    ''' blank page).
    ''' </summary>
    Private Sub ValidateFilPath(ByVal sPath As String)
        Dim str As String = Strings.Replace(sPath, "\", "/")
        Dim sSeverName As String
        sSeverName = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")
        Dim filePath As Object
        filePath = UploadedFilePhysicalPath()
        If File.Exists(filePath & sPath) = True Then
            str = sSeverName & Strings.Replace(sPath, "\", "/")
            RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(1,'" & str & "');")
        Else
            RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(0,'" & sSeverName & "Proposal/blank.htm');")
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Streams the drawing chosen in the attachment grid, whose row index the client stores in
    ''' hidFileNo. The drawing list is fetched again with the same arguments as
    ''' fillAttachmentDetails so that index points at the same row.
    ''' </summary>
    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attached.Click
        Dim objDocument As New CSMsgFLow.VMsgDocument()
        Dim dtblAttachment As New DataTable
        Dim iSelectedFile As Integer
        Dim lstrFilePath As String = BPAMSCommon.getFilePath(hidProposalID.Text)
        dtblAttachment = CSMsgFLow.VMsgDocument.GetApprovedDrawing(hidMsgID.Text, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
        Dim sFileDetlPath As String
        If dtblAttachment.Rows.Count > 0 Then
            iSelectedFile = hidFileNo.Text
            sFileDetlPath = dtblAttachment.Rows(iSelectedFile).Item("Attachment")
        End If

        Dim lstrRoothFolderPath As String = UploadedFilePhysicalPath()


        ' With no rows, sFileDetlPath stays Nothing and splits into a single piece, which ends in
        ' the "File Does not Exist!" message.
        Dim arryFilePath() As String = Split(sFileDetlPath, "\Doc\DocDepo\")
        Dim sPath As String

        Dim FilesToCopyPath As String
        If arryFilePath.Length > 1 Then

            Dim sPathNew As String = arryFilePath(1)

            FilesToCopyPath = lstrFilePath & "\" & sPathNew
            Dim lstrDrawingPath As String = lstrRoothFolderPath & lstrFilePath & "\Drawings\" & sPathNew
            Dim FilesToCopyPath1 As String = lstrRoothFolderPath & FilesToCopyPath
            sPath = FilesToCopyPath1
            ' Candidates are tried in order: the attached file name in the proposal folder, then
            ' the tail after \Doc\DocDepo\ in that folder, then the tail in its Drawings
            ' subfolder. The stored path under the upload root is the fallback, and its existence
            ' is checked just below.
            If File.Exists(lstrRoothFolderPath & lstrFilePath & "\" & dtblAttachment.Rows(iSelectedFile).Item("AttachedFileName")) = True Then
                sPath = lstrRoothFolderPath & lstrFilePath & "\" & dtblAttachment.Rows(iSelectedFile).Item("AttachedFileName")
            ElseIf File.Exists(FilesToCopyPath1) = True Then
                sPath = FilesToCopyPath1
            ElseIf File.Exists(lstrDrawingPath) = True Then
                sPath = lstrRoothFolderPath & lstrFilePath & "\Drawings\" & sPathNew
            Else
                sPath = lstrRoothFolderPath & dtblAttachment.Rows(iSelectedFile).Item("Attachment")
            End If

            Dim sFileName As Object
            Dim fileToDownload As New FileInfo(sPath)
            sFileName = dtblAttachment.Rows(iSelectedFile).Item("AttachedFileName")
            If fileToDownload.Exists Then
                Response.Clear()
                ' The original attached file name becomes the download name, and the response is
                ' ended after the bytes are written.
                Response.AddHeader("Content-Disposition", "attachment; filename=" + sFileName)
                Response.AddHeader("Content-Length", fileToDownload.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(fileToDownload.FullName)
                Response.End()
            Else
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            lblerror.Text = "File Does not Exist!"
        End If

        objDocument = Nothing
    End Sub


    ''' <summary>
    ''' "FPM" selects the mandatory documents grid.
    ''' </summary>
    Protected Sub DocAttachedM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedM.Click
        DocAttachmentClick("FPM")
    End Sub

    ''' <summary>
    ''' "FPO" selects the optional documents grid.
    ''' </summary>
    Protected Sub DocAttachedO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedO.Click
        DocAttachmentClick("FPO")
    End Sub


    ''' <summary>
    ''' Dispatches client Ajax requests by their argument text, and arguments it does not recognise
    ''' are ignored. Predcr and AutoDCR replace the proposal's Data.xml with the template, log a
    ''' backup history entry and redirect to element 3 of the master condition list, carrying the
    ''' current query values. PrintDrawing keeps an existing Data.xml and logs the same PreDcr
    ''' status as Predcr.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest

        Try
            Dim sFolder As String = Config_Session.SessionValue(Config_Session.enConfigKeys.OrganizationShortName)
            Select Case e.Argument
                Case "DownloadXML"
                    DownloadXML()
                Case "DownloadPDF"
                    DownloadPDF()
                Case "Predcr"
                    setDataXML(True)
                    Dim sResult As String
                    Dim sArr1() As String = Split(xmlreadMasterCondition("ViewDcrcell.aspx", 4), "$#$")
                    If sArr1.Length > 3 Then
                        Dim sXMLFileName As String = sArr1(3).ToString
                        ' With four or fewer elements, sResult stays Nothing when the redirect
                        ' runs.
                        sResult = sXMLFileName & "?MessageId=" & MessageId & "&Exe=PREDCR&mode=" & Mode & "&DrawingState=" & DrawingState & "&FlowId=" & FlowId & "&iBack=" & iBack & "&Scrutiny=" & Scrutiny
                    End If
                    Dim objBPHistory As New BP_BackupHistory
                    objBPHistory.ProposalId = hidProposalID.Text
                    objBPHistory.Status = Backup_Status.PreDcr
                    objBPHistory.Add()

                    Response.Redirect(sResult)
                Case "AutoDCR"
                    setDataXML(True)
                    Dim sResultAuto As String
                    Dim sArr() As String = Split(xmlreadMasterCondition("ViewDcrcell.aspx", 4), "$#$")
                    If sArr.Length > 3 Then
                        Dim sXMLFileName As String = sArr(3).ToString
                        sResultAuto = sXMLFileName & "?MessageId=" & MessageId & "&Exe=AUTODCR&mode=" & Mode & "&DrawingState=" & DrawingState & "&FlowId=" & FlowId & "&iBack=" & iBack & "&Scrutiny=" & Scrutiny
                    End If
                    Dim objBPAutoDCRHistory As New BP_BackupHistory
                    objBPAutoDCRHistory.ProposalId = hidProposalID.Text
                    objBPAutoDCRHistory.Status = Backup_Status.AutoDcr
                    objBPAutoDCRHistory.Add()

                    Response.Redirect(sResultAuto)
                Case "PrintDrawing"
                    setDataXML(False)
                    Dim objBPHistory As New BP_BackupHistory
                    objBPHistory.ProposalId = hidProposalID.Text
                    objBPHistory.Status = Backup_Status.PreDcr
                    objBPHistory.Add()
                    PrintDrawing()
                    lblerror.Text = "Printing Done Sucessfully"
                Case "SanctionData"
                    Dim strIncludeFolderPath As String = GetConfigValue("IncludeFolderPath")
                    Dim strPath As String
                    ' Without IncludeFolderPath, strPath stays Nothing when passed to
                    ' GetAllDataXML.
                    If Trim(strIncludeFolderPath) <> "" Then
                        strPath = UploadedFilePhysicalPath() & "Proposal" & "\" & hidFolder.Value & "\Data.xml"
                    End If
                    Dim sd As StoreDataXML
                    sd = New StoreDataXML
                    sd.GetAllDataXML(hidProposalID.Text, strPath, _
                                     Not EDCRZoneApplied(), True, XMLDocTypeNew.added_by_designer)
                Case Else

            End Select
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure the proposal folder has a Data.xml. A missing file is always copied from the
    ''' template under Proposal. An existing file is replaced only when bDelete is True, for example
    ''' by the Predcr and AutoDCR requests, and kept for PrintDrawing.
    ''' </summary>
    Private Sub setDataXML(ByVal bDelete As Boolean)
        Dim strFilePath As String = BPAMSCommon.getFilePath(hidProposalID.Text)
        Dim strFileName As String = "Data.xml"

        Dim lstrRoothFolderPath As String = UploadedFilePhysicalPath()
        Dim strFilePath1 As String = strFilePath & "\" & strFileName
        If File.Exists(lstrRoothFolderPath & strFilePath1) = True Then
            If bDelete = True Then
                File.Delete(lstrRoothFolderPath & strFilePath1)
                File.Copy(lstrRoothFolderPath & "\Proposal\" & strFileName, lstrRoothFolderPath & strFilePath1)
            End If
        Else
            File.Copy(lstrRoothFolderPath & "\Proposal\" & strFileName, lstrRoothFolderPath & strFilePath1)
        End If

    End Sub

    ''' <summary>
    ''' True when any of the proposal's challans carries a budget head matching the PrintingCharges
    ''' setting. On the old tables only challans of type "DCR" are searched. The loop stops at the
    ''' first match, so with three challans where the second matches, only two head queries run. On
    ''' an exception the message goes to lblerror and the value set so far, False by default, is
    ''' returned.
    ''' </summary>
    Function chkPrintingFees() As Boolean

        Dim dsBudget As New DataSet
        Dim dsBudgetHead As New DataSet
        Dim isNewDb As Boolean
        Dim iChIndex As Integer
        ' Same database choice as fillChallanDetails: the query override first, then the
        ' configuration value.
        If Trim(DataBaseUsed) = "" Then
            If GetConfigValue("DataBaseUsed") <> "" Then
                If UCase(GetConfigValue("DataBaseUsed")) = "NEW" Then
                    isNewDb = True
                Else
                    isNewDb = False
                End If
            Else
                isNewDb = False
            End If
        Else
            If Trim(UCase(DataBaseUsed)) = "NEW" Then
                isNewDb = True
            Else
                isNewDb = False
            End If
        End If

        If Not isNewDb Then
            Dim objPrintingCharges As New RALNETEC.BPAMS.CALRERABudgetChallanDetails
            Dim objCALRERAChallan As New RALNETEC.BPAMS.CALRERAChallan
            Try
                dsBudget = objCALRERAChallan.GetChallanRecord(hidProposalID.Text, -1, "DCR", "ALL", #1/1/1900#, #1/1/1900#, 2, "", System.Windows.Forms.SortOrder.Ascending, -1, "", "", False, 1, "0", 0, "")
                If Not dsBudget Is Nothing Then
                    If dsBudget.Tables(0).Rows.Count > 0 Then
                        For iChIndex = 0 To dsBudget.Tables(0).Rows.Count - 1
                            dsBudgetHead = objPrintingCharges.GetBudgetMasterChallan(GetConfigValue("PrintingCharges"), "ALL", -1, "ALL", "ALL", -1, " SortID ", CLng(dsBudget.Tables(0).Rows(iChIndex).Item("ChallanID")), System.Windows.Forms.SortOrder.Ascending, False, False, False)
                            If Not dsBudgetHead Is Nothing Then
                                If dsBudgetHead.Tables(0).Rows.Count > 0 Then
                                    chkPrintingFees = True
                                    Exit For
                                Else
                                    chkPrintingFees = False
                                End If
                            Else
                                chkPrintingFees = False
                            End If
                        Next iChIndex
                    Else
                        chkPrintingFees = False
                    End If
                Else
                    chkPrintingFees = False
                End If
            Catch ex As Exception
                lblerror.Text = ex.Message
            End Try
            dsBudget = Nothing
            dsBudgetHead = Nothing
            objPrintingCharges = Nothing
            objCALRERAChallan = Nothing
        Else
            Dim objBChallan As New RALNETEC.BPAMS.B_ProposalChallans
            Dim objBChallanHead As New RALNETEC.BPAMS.B_ProposalChallanHeads
            Try
                dsBudget = objBChallan.GetChallanRecordByProposalId(hidProposalID.Text, -1, 1, #1/1/1900#, #1/1/1900#, -1, "", System.Windows.Forms.SortOrder.Ascending, -1, "-1", "", "-1", "-1", False, "")
                If Not dsBudget Is Nothing Then
                    If dsBudget.Tables(0).Rows.Count > 0 Then
                        For iChIndex = 0 To dsBudget.Tables(0).Rows.Count - 1
                            dsBudgetHead = objBChallanHead.GetAllChallanBudgetHeads(dsBudget.Tables(0).Rows(iChIndex).Item("ChallanID"), "Description", System.Windows.Forms.SortOrder.Ascending, "ALL", GetConfigValue("PrintingCharges"), False, "", "", -1)
                            If Not dsBudgetHead Is Nothing Then
                                If dsBudgetHead.Tables(0).Rows.Count > 0 Then
                                    chkPrintingFees = True
                                    Exit For
                                Else
                                    chkPrintingFees = False
                                End If
                            Else
                                chkPrintingFees = False
                            End If
                        Next iChIndex
                    Else
                        chkPrintingFees = False
                    End If
                Else
                    chkPrintingFees = False
                End If
            Catch ex As Exception
                lblerror.Text = ex.Message
            End Try
            dsBudget = Nothing
            dsBudgetHead = Nothing
            objBChallanHead = Nothing
            objBChallan = Nothing

        End If


    End Function


End Class
