' Builds the view page for one proposal's scrutiny record, with every input read from the query
' string through the read-only properties below. Page_Load runs the same setup on every request:
' page initialisation, toolbar, colours, spreadsheet headers and panel visibility. It then fills
' the hidden fields from one of two record sources, picked by the DataBaseUsed setting, and sets
' the printing and download paths. On the first request only, it loads the proposal status and
' fills each section, using the proposal ID already placed in hidProposalID. chkSheetConditon can
' override the printing-sheet flag that Page_Load sets first.
Imports BPAMS.Common.XMLRead
Imports BPAMS.Common.fnCommon
Imports RALNETEC.BPAMS
Imports System
Imports System.Transactions
Imports System.Web
Imports seConfigBPAMS.Elements
Imports seConfigBPAMS.Config_Session.enConfigKeys
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports FarPoint.Web.Spread
Partial Public Class ViewDcrCell
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Reads "iID" and converts it to Integer implicitly, so a missing key gives 0 and a
    ''' non-numeric value throws when the property is read.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return Request.QueryString("iID")
        End Get
    End Property
    ''' <summary>
    ''' Uses the same implicit conversion as MessageId, so a missing key gives 0 and a non-numeric
    ''' "mode" throws.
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
    ''' Turns a missing "iPriorityFlag" into an empty string, so callers can compare the result
    ''' without a null check.
    ''' </summary>
    Public ReadOnly Property sPriorityFlag() As String
        Get
            If Request.QueryString("iPriorityFlag") Is Nothing Then
                Return ""
            Else
                Return Request.QueryString("iPriorityFlag")
            End If

        End Get
    End Property
    ''' <summary>
    ''' Returns 0 for a missing or empty "iBack", because converting an empty string to Integer
    ''' would throw; any other non-numeric text still throws.
    ''' </summary>
    Public ReadOnly Property iBack() As Integer
        Get
            If Request.QueryString("iBack") Is Nothing Or Request.QueryString("iBack") = "" Then
                Return 0
            Else
                Return Request.QueryString("iBack")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Follows the same rule as iBack: a missing or empty "Scrutiny" gives 0.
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
    ''' A missing or empty "DrawingState" gives 0; otherwise the text is converted to Integer.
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
    ''' Has no empty-string guard, so "FlowId=" with no value throws on conversion, while a missing
    ''' key gives 0.
    ''' </summary>
    Public ReadOnly Property FlowId() As Integer
        Get
            Return Request.QueryString("FlowId")
        End Get

    End Property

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
    ''' The returned text is converted implicitly to Integer.
    ''' </summary>
    Public ReadOnly Property btnClose() As Integer
        Get
            Return (Request.QueryString("btnClose"))
        End Get
    End Property
    Public ReadOnly Property DataBaseUsed() As String
        Get
            Return Request.QueryString("DataBaseUsed")
        End Get
    End Property

    ''' <summary>
    ''' A missing or empty value gives 0, which Page_Load treats as its own subtype, separate from
    ''' 1, 2 and 6.
    ''' </summary>
    Public ReadOnly Property iMsgSubTypeID() As Integer
        Get
            If Request.QueryString("iMsgSubTypeID") Is Nothing Or Request.QueryString("iMsgSubTypeID") = "" Then
                Return 0
            Else
                Return Request.QueryString("iMsgSubTypeID")
            End If
        End Get
    End Property
    Public ReadOnly Property isScrutinyRequired() As String
        Get
            Return Request.QueryString("isScrutinyRequired")
        End Get
    End Property
    ''' <summary>
    ''' Page_Load compares this to 1 only, to hide the proposal-flow rows.
    ''' </summary>
    Public ReadOnly Property iFlowFlag() As Integer
        Get
            Return Request.QueryString("iFlowFlag")
        End Get
    End Property

    ''' <summary>
    ''' Converts the text to Boolean, so "True", "False" or a number are accepted and a missing key
    ''' gives False.
    ''' </summary>
    Public ReadOnly Property bPlotCheck() As Boolean
        Get
            Return Request.QueryString("bPlotCheck")
        End Get
    End Property

    ''' <summary>
    ''' Any exception not caught inside ends the rest of the load, and its message shows in
    ''' lblerror. Controls already set keep their values.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
            seTB.AccessRight = seConfigBPAMS.Config_Session.AccessRights
            seTB.ImagePath = seConfigBPAMS.Config_Session.ImagePath() & "icons"
            Dim colorcode As String = ""
            hidOrgShortName.Value = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.OrgShortName)


            ' An empty setting leaves every cell at the colour in its markup. Otherwise the colour
            ' goes to each section cell and to hidColor for the client side.
            colorcode = seConfigBPAMS.Config_Session.GetConfigValue("ColorCodeOtherDetails")

            If colorcode <> "" Then
                tabHRemarks.BgColor = colorcode
                tabHMemo.BgColor = colorcode
                tabHRemarks.BgColor = colorcode
                tabRemarks.BgColor = colorcode
                tdError.BgColor = colorcode
                tdfpsUserRemarks.BgColor = colorcode
                tabHRRemarks.BgColor = colorcode
                tdlblRRemarks.BgColor = colorcode
                tdFpRejectionRemarks.BgColor = colorcode
                tabHAutoDcrFile.BgColor = colorcode
                tdfpAttachment.BgColor = colorcode
                tabHProposalFlow.BgColor = colorcode
                tabHProposalDetails.BgColor = colorcode
                tabHDocument1.BgColor = colorcode
                tabHMemo.BgColor = colorcode
                tdfpChallanInformation.BgColor = colorcode
                hidColor.Value = colorcode

            End If

            ' Only the exact value "Yes" selects SetSpreadHeaders; any other value, or a missing
            ' one, falls back to InitSpreadHeaders for both grids.
            If seConfigBPAMS.Config_Session.GetConfigValue("NewStyleSheet") = "Yes" Then
                SetSpreadHeaders(FpRejectionRemarks.ActiveSheetView)
                SetSpreadHeaders(fpChallanInformation.ActiveSheetView)
            Else
                InitSpreadHeaders(fpChallanInformation.ActiveSheetView)
                InitSpreadHeaders(FpRejectionRemarks.ActiveSheetView)
            End If
            If iFlowFlag = 1 Then
                trHProposalFlow.Visible = False
                trHProposalFlowH.Visible = False
            End If
            If sErr <> "" Then
                ' The error text comes from the query string, so it is HTML-encoded before
                ' display.
                lblerror.Text = HttpUtility.HtmlEncode(sErr)
            End If
            ' Each document panel is shown when its flag equals "YES" in any letter case. A
            ' missing flag never matches, so that panel keeps its markup visibility.
            If Trim(UCase(ManDoc)) = "YES" Then
                pnlManDoc.Visible = True
            End If

            If Trim(UCase(OptDoc)) = "YES" Then
                pnlOptDoc.Visible = True
            End If

            If Trim(UCase(AllDoc)) = "YES" Then
                pnlAllDoc.Visible = True
            End If
            '''    for client document 

            If Trim(UCase(seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW" Then
                IsDbNew = True
            Else
                IsDbNew = False
            End If
            If Not IsDbNew Then

                Dim objProposalAppendixA As New ProposalAppendixA()
                objProposalAppendixA.getCALRERAProposalAppendixA(2, MessageId)

                hidProposalID.Value = objProposalAppendixA.ProposalID
                hidMsgID.Value = MessageId
                hidFolder.Value = objProposalAppendixA.FolderName
                hidProposedProject.Value = objProposalAppendixA.ProposedProject
                hidCaseType.Value = objProposalAppendixA.CaseType
                hidTempno.Value = objProposalAppendixA.TempNo

                With objProposalAppendixA
                    Dim strCase As String = ""
                    Dim srevision As String = ""
                    Dim sTemp() As String

                    ' An empty IncludeFolderPath builds the VP number and case label from the
                    ' record's fields. Any other value takes them from the folder name instead.
                    Dim ConfigFolderPathAdd As String = seConfigBPAMS.Config_Session.GetConfigValue("IncludeFolderPath")
                    If Trim(ConfigFolderPathAdd) = "" Then
                        If Trim(.VPNo) <> "" Then
                            hidVPNo.Value = .VPNo
                        Else
                            hidVPNo.Value = ""
                        End If
                        If Trim(.CaseType) <> "" Then
                            ' CInt throws on a non-numeric case type. The outer handler catches it
                            ' and skips the rest of the load.
                            strCase = xmlreadShortName("CaseType", CInt(.CaseType))
                        End If

                        ' A revision of 0 adds no suffix. For example, case short name "K" with
                        ' RevNo 2 gives hidsCase "K2", and with RevNo 0 just "K".
                        If .RevNo = 0 Then
                            srevision = ""
                        Else
                            srevision = .RevNo
                        End If
                        hidsCase.Value = strCase & srevision
                    Else

                        ' FolderName is split on backslashes and needs at least four parts for
                        ' ZALNEBEX and three otherwise. For example, "A\B\C" gives VP number "A/B"
                        ' and case "C". With fewer parts the index fails, the outer handler shows
                        ' the message, and the rest of the load is skipped.
                        sTemp = Split(.FolderName, "\")
                        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.OrgShortName) = "ZALNEBEX" Then
                            hidVPNo.Value = sTemp(0) & "/" & sTemp(1) & "/" & sTemp(2)
                            hidsCase.Value = sTemp(3)
                        Else
                            hidVPNo.Value = sTemp(0) & "/" & sTemp(1)
                            hidsCase.Value = sTemp(2)
                        End If

                    End If

                    ' The client-document panel appears only when all three flags are exactly
                    ' "NO". If any flag is missing or differs, getClientDocPath is not called.
                    If Trim(UCase(ManDoc)) = "NO" And Trim(UCase(OptDoc)) = "NO" And Trim(UCase(AllDoc)) = "NO" Then
                        pnlClientDoc.Visible = True
                        getClientDocPath(Trim(.CaseType))
                    End If
                End With

            Else

                Dim objProjectDetails As New B_ProjectDetails
                ' This branch always sets hidProposalType from the form number. The old-database
                ' branch never sets it, so the form-number override further down can only apply
                ' here.
                objProjectDetails.GetDetailById(2, MessageId, "TCDataSource")

                With objProjectDetails

                    hidProposalID.Value = .ProposalId
                    hidMsgID.Value = MessageId
                    hidFolder.Value = .FolderPath
                    hidProposedProject.Value = .ProjectType
                    hidCaseType.Value = .CaseType
                    hidTempno.Value = .TempNo
                    hidProposalType.Value = objProjectDetails.FormNo
                    ' Subtypes 0 and 2 need a folder path with at least five backslash-separated
                    ' parts. For example, "A\B\C\D\E" gives VP number "A/B/C/D" and case "E";
                    ' fewer parts throw. Every other subtype shows case "New" with no VP number.
                    If iMsgSubTypeID = 0 Or iMsgSubTypeID = 2 Then
                        Dim sTemp() As String = Split(.FolderPath, "\")
                        hidVPNo.Value = sTemp(0) & "/" & sTemp(1) & "/" & sTemp(2) & "/" & sTemp(3)
                        hidsCase.Value = sTemp(4)
                    Else
                        hidsCase.Value = "New"
                        hidVPNo.Value = ""
                    End If

                End With
            End If
            ' The setting is read with Val, so it must start with a non-zero number to turn the
            ' check on. When it is off, the client side receives the string "True".
            If (Val(seConfigBPAMS.Config_Session.GetConfigValue("IsPrintingFeesCheckRequired")) <> 0) Then
                hidChkPrintFeesPath.Value = chkPrintingFees()
            Else
                hidChkPrintFeesPath.Value = "True"
            End If



            ' hidSheet starts at 1 when printing sheets are enabled. chkSheetConditon may then
            ' lower it to 0, but only when the client path lookup returns 1.
            If (Trim(UCase(seConfigBPAMS.Config_Session.GetConfigValue("AddPrintingSheet"))) = "YES") Then
                hidSheet.Value = 1
                If Val(BPAMSCommon.getClientPath("ViewDcrcell1.aspx", 8, 3)) = 1 Then
                    chkSheetConditon()
                End If
            Else
                hidSheet.Value = 0
            End If
            hidPrintFeesPath.Value = BPAMSCommon.getClientPath("ViewDcrcell.aspx", 4, 0)
            ' The multi-PDF path is set only when the setting starts with a non-zero number and
            ' contains the proposed project value as a substring. Otherwise hidDownloadPath keeps
            ' its earlier value.
            If Val(seConfigBPAMS.Config_Session.GetConfigValue("DownloadMultiplePDFfor")) <> 0 Then
                If Trim(seConfigBPAMS.Config_Session.GetConfigValue("DownloadMultiplePDFfor").Contains(Trim(hidProposedProject.Value))) = True Then
                    hidDownloadPath.Value = BPAMSCommon.getClientPath("ViewDcrcell_2", 15, 0)
                End If
            End If

            ' Everything in this block runs only on the first request. On postbacks, the grids and
            ' labels it fills keep their state from the previous response.
            If Not IsPostBack Then
                Dim DataXML As String = seConfigBPAMS.Config_Session.GetConfigValue("DataXML")
                ' hidDataXML is "0" by default, "1" for "new" and "2" for "old", ignoring case and
                ' surrounding spaces.
                hidDataXML.Value = 0

                If Not DataXML Is Nothing Then
                    If Trim(DataXML).ToLower = "new" Then
                        hidDataXML.Value = "1"
                    ElseIf Trim(DataXML).ToLower = "old" Then
                        hidDataXML.Value = "2"
                    End If
                End If

                hidFlowId.Value = FlowId


                Dim objDCRStatus As New BP_Proposal_Status()
                ' hidProposalID must already be set by the database branch above, otherwise the
                ' status lookup has no key.
                objDCRStatus.GetByProcessID(hidProposalID.Value, "TCDataSource")

                hidDWGSubStatus.Value = Trim(objDCRStatus.DwgSubStatus)

                fillBascicInformation()
                fillProposalDetails()
                fillAttachmentDetails(objDCRStatus.DwgSubStatus)
                fillProposalFlow()
                fillChallanDetails()
                ' n is the document process ID passed to fillDocumentCheck. Subtype 6 gives 301 or
                ' 302 from the application type, or 0 for any other type. Subtype 1 gives 100,
                ' subtype 2 gives 200, subtype 0 gives the numeric case type, and any other
                ' subtype stays 0.
                Dim n As Integer = 0
                If iMsgSubTypeID = 6 Then

                    Dim objLORRETORCer As New LORRETORPlintCertificate
                    objLORRETORCer.GetPlotDetailsRecord(hidProposalID.Value, 3)
                    If objLORRETORCer.ApplicationType = 1 Then
                        n = 301
                        hidDocProcessID.Value = 301
                    ElseIf objLORRETORCer.ApplicationType = 2 Then
                        n = 302
                        hidDocProcessID.Value = 302
                    End If
                ElseIf iMsgSubTypeID = 1 Then '100 for work Assignment
                    n = 100
                ElseIf iMsgSubTypeID = 2 Then '200 for NOC
                    n = 200
                ElseIf iMsgSubTypeID = 0 Then
                    n = Val(hidCaseType.Value)
                End If
                ' When NewDocumentProcessID is "Yes", the form number takes priority over the
                ' subtype. For example, subtype 2 with form "UE001" gives 600, not 200. "UE029"
                ' and "UE007" give 700, and any other form keeps the earlier n.
                Dim document As String = seConfigBPAMS.Config_Session.GetConfigValue("NewDocumentProcessID")
                If document = "Yes" Then
                    If hidProposalType.Value = "UE001" Then
                        n = 600
                    ElseIf hidProposalType.Value = "UE029" Or hidProposalType.Value = "UE007" Then
                        n = 700
                    End If
                End If
                fillDocumentCheck(hidProposalID.Value, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DepartmentId), n)



                fillUserRemarks()

                fillDCRRemarks(objDCRStatus.DwgRemark)
                fillRejectionRemarks(hidProposalID.Value)


                ' This inner handler keeps a toolbar failure from stopping the remaining steps.
                ' The message still reaches lblerror, but later steps can overwrite it.
                Try
                    setToolbar(objDCRStatus.DwgSubStatus)
                Catch ex As Exception
                    lblerror.Text = ex.Message
                End Try

                Dim chkfile As Boolean = False
                Dim bcom As New BPAMSCommon
                ' hidAutoDCRRun is "1" when CheckAutoDCRReports returns False, and "0" otherwise.
                If bcom.CheckAutoDCRReports(chkfile, hidProposalID.Value) = False Then
                    hidAutoDCRRun.Value = "1"
                Else
                    hidAutoDCRRun.Value = "0"
                End If

                Dim strFolderStructure As String = seConfigBPAMS.Config_Session.GetConfigValue("IncludeFolderPath")
                If strFolderStructure <> "" Then
                    hidPath.Value = hidFolder.Value
                End If
                ' Toolbar items are hidden by position, so these indexes must follow any change in
                ' the order of the toolbar's items.
                If Not isScrutinyRequired Is Nothing Then
                    If isScrutinyRequired.Trim.ToLower = "no" Then
                        seTB.Items(2).Visible = False
                        pnlAutoDCRFiles.Visible = False
                    End If
                End If

                ' Only the exact string "True" relabels the scrutiny section and hides toolbar
                ' items 5 and 12. The plot status is marked only when it trims to "1".
                If Not seConfigBPAMS.Config_Session.GetConfigValue("ChangeScrutinyCLabel") Is Nothing Then
                    If seConfigBPAMS.Config_Session.GetConfigValue("ChangeScrutinyCLabel") = "True" Then
                        lbldcr.Text = "Scrutiny Center"
                        lblDRemarks.Text = "Only For Scrutiny Center."
                        seTB.Items(5).Visible = False
                        seTB.Items(12).Visible = False

                        Dim objPlotDetail As New B_Colony_Plots()
                        ' CInt throws if hidProposalID is not numeric; the outer handler then
                        ' reports the error.
                        objPlotDetail.GetPlotDetails(0, CInt(hidProposalID.Value), "TCDataSource")
                        If Trim(objPlotDetail.PlotStatus) = "1" Then
                            hidPlotStatus.Value = "1"
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Sets hidSheet from the previous-sanction data, with area compared strictly above 100. A
    ''' residential use with area 150 gives 1, residential with area 80 gives 0, and any other use
    ''' gives 1 whatever the area.
    ''' </summary>
    Private Sub chkSheetConditon()
        Dim objPreviousSanction As New LORRETORPreviousSanctionData()
        objPreviousSanction.GetPreviousSanctionData(hidProposalID.Value, 0)
        Dim use As String
        Dim TotalArea As Double

        If Not objPreviousSanction Is Nothing Then
            With objPreviousSanction
                ' The use group is uppercased, so "Residential" and "RESIDENTIAL" both match the
                ' comparison below.
                use = UCase(.BuildingUseGroup)
                TotalArea = .GrossPlotAreaMini
            End With
        End If
        If use = "RESIDENTIAL" Then
            If TotalArea > 100 Then
                hidSheet.Value = 1
            Else
                hidSheet.Value = 0
            End If
        Else
            hidSheet.Value = 1
        End If
    End Sub

End Class
