' Lists building proposals in a spread grid. On first load, Page_Load picks the status dropdown
' items and a data query from the "mode" query string and the session designation, then passes the
' resulting DataTable to fillProposalData. A GO postback runs Go_Click, which queries again with
' the date and number filters from the form and refills the same grid. iDesignationid is read from
' session on every load, postbacks included, so every path can branch on it. setDcrCellControls
' and GetPostIdList run only for the designation equal to the DCRCellID config value;
' fillProposalData writes one grid row per data row, each with a status lookup and a link to a
' detail page.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.HtmlControls
Imports RALNETEC.BPAMS
Imports CSMsgFLow
Imports seConfigBPAMS
Imports FarPoint.Web.Spread
Public Class ListProposal
    Inherits System.Web.UI.Page

#Region "Variables"

    ''' <summary>
    ''' Query-string values are converted implicitly to Integer when read, so a non-numeric value
    ''' raises a conversion error at the point of use rather than at page start.
    ''' </summary>
    Public ReadOnly Property ival() As Integer
        Get
            Return Request.QueryString("ival")
        End Get
    End Property
    ''' <summary>
    ''' Mode selects both the dropdown items and the query in Page_Load and Go_Click, and it is
    ''' carried on into every detail link built in fillProposalData.
    ''' </summary>
    Public ReadOnly Property Mode() As Integer
        Get
            Return Request.QueryString("mode")
        End Get
    End Property
    ' To fetch BCPNo
    Public ReadOnly Property sBCPNo() As String
        Get
            Return Request.QueryString("sBCPNo")
        End Get
    End Property
    Public ReadOnly Property DrawingState() As String
        Get
            Return Request.QueryString("DrawingState")
        End Get
    End Property
    Public ReadOnly Property iBack() As Integer
        Get
            Return Request.QueryString("iBack")
        End Get
    End Property
    ''' <summary>
    ''' Scrutiny is kept as text but compared numerically in Page_Load; in the DCR cell links its
    ''' raw query-string value is passed on unchanged.
    ''' </summary>
    Public ReadOnly Property Scrutiny() As String
        Get
            Return Request.QueryString("Scrutiny")
        End Get
    End Property
    ''' <summary>
    ''' Set from session on every request before any event handler runs, so Go_Click and
    ''' fillProposalData can branch on it during postbacks as well.
    ''' </summary>
    Dim iDesignationid As Integer
#End Region
#Region "Page Load"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page)
        Dim oCommon As New fnCommon
        Dim objBP As New ProposalAppendixA
        ' The stylesheet link is added on every request, postbacks included, because controls
        ' added in code are not recreated from view state.
        Dim link As New HtmlLink
        link.Attributes.Add("href", "../../library/Jquery/jquery.autocomplete.css")
        link.Attributes.Add("rel", "stylesheet")
        link.Attributes.Add("type", "text/css")
        Me.frmlistProposal1.Controls.Add(link)
        fnCommon.InitSpreadHeaders(fplistProposal.ActiveSheetView)
        fnCommon.setSpreadProperties(fplistProposal)
        fplistProposal.Sheets(0).PageMaxAlign = False
        ' HtmlEncode makes the passed-in error text render as literal text rather than markup.
        lblerror.Text = Server.HtmlEncode(Request.QueryString("error"))
        iDesignationid = Config_Session.SessionValue(Config_Session.enConfigKeys.Designation)
        ' The first query runs only on the initial request. Later refreshes come from Go_Click,
        ' and the grid otherwise keeps its posted-back state.
        If Not IsPostBack Then
            Dim oMsg As New VMsgDocument
            Dim objBP_Proposal_Status As New BP_Proposal_Status
            Dim dtProposal As New DataTable
            Dim dsProposal As New DataSet

            Dim FileSubPath As String
            ' The session PostID is passed as the trailing optional argument of several
            ' GetMessageDocument calls below.
            FileSubPath = Config_Session.SessionValue(Config_Session.enConfigKeys.PostID)
            ' To show BCPNO instead of Proposal no
            lblBCPNo.Text = Config_Session.GetConfigValue("BCPNo")
            ' Val returns 0 for a missing or non-numeric config value, so the DCR cell layout is
            ' applied only when the designation matches a real number.
            If iDesignationid = Val(Config_Session.GetConfigValue("DCRCellID")) Then
                setDcrCellControls()
            End If
            If Mode = 1 Then                             ' Proposal in Process-- by applicant
                With cboStatus
                    .Items.Clear()
                    .Items.Insert(0, "In Process")
                    .Items(0).Value = "1"
                End With
                If iDesignationid = Val(Config_Session.GetConfigValue("ArchitectID")) Then
                    ' Any Scrutiny value other than 0 or 1 matches neither branch, so dtProposal
                    ' stays the empty table and the grid shows no rows.
                    If Scrutiny = 0 Then
                        dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID), -1, -1, , 0, , "1,2", , , "ProposalInwardDate", , , , , , , , , , , , , , , , , FileSubPath)
                    ElseIf Scrutiny = 1 Then
                        dtProposal = BP_Proposal_Status.GetMessage_Process(3, 0, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID), , , , , 50, 1, DrawingState, "1,2", "ProposalInwardDate")
                    End If

                ElseIf iDesignationid = Val(Config_Session.GetConfigValue("DCRCellID")) Then
                    ' Post IDs gathered for the department, for example "12,15", or an empty
                    ' string if none are found.
                    Dim sPostID As String = GetPostIdList()
                    If Not DrawingState = "" Then
                        ' ",0" is appended to the post list, so "12,15" becomes "12,15,0"; an
                        ' empty list becomes ",0".
                        dtProposal = BP_Proposal_Status.GetMessage_Process(3, 0, -1, -1, , , , sPostID & "," & 0, 50, 1, DrawingState, "1,2", "ProposalInwardDate")
                        ' The check is a substring test on the raw text, so a state such as "15"
                        ' also counts as containing "5". When it matches, the query runs again
                        ' without the extra ",0" and its result replaces the first one.
                        If DrawingState.Contains("5") Or DrawingState.Contains("7") Or DrawingState.Contains("8") Then
                            dtProposal = BP_Proposal_Status.GetMessage_Process(3, 0, -1, -1, , , , sPostID, 50, 1, DrawingState, "1,2", "ProposalInwardDate")
                        End If
                    Else

                        dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, , "1", , "1,2")
                    End If
                Else
                    ' The session person ID goes in the seventh position here, while the architect
                    ' branch above passes it in the fourth.
                    dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID), "1", , "1,2")
                End If
            ElseIf Mode = 2 Then                          'Proposad Receipts
                With cboStatus
                    .Items.Clear()
                    .Items.Insert(0, "All")
                    .Items(0).Value = "0"
                End With
                dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID), "1,2,3", , "4", , , " ProposalInwardDate ", , , , , , , , , , , , , , , "ALL")
            ElseIf Mode = 4 Then                          'Rejections
                With cboStatus
                    .Items.Clear()
                    .Items.Insert(0, "Rejected")
                    .Items(0).Value = "2"
                End With
                ' Architects and license engineers get rows filtered by their own person ID.
                ' Everyone else gets the person ID in a much later argument position.
                If iDesignationid = Config_Session.GetConfigValue("ArchitectID") Or iDesignationid = Config_Session.GetConfigValue("LicenseEngineer") Then
                    dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID), -1, -1, , "2", , "1,2", , , " ProposalInwardDate ")
                Else
                    dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, -1, "2", , "1,2", , , , , , , , , , , , , , , , Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID))
                End If
            ElseIf Mode = 5 Then                          'For Office commitee 

                With cboStatus
                    .Items.Clear()
                    .Items.Insert(0, "All")
                    .Items(0).Value = "0"
                    .Items.Insert(1, "In Process")
                    .Items(1).Value = "1"
                    .Items.Insert(2, "Rejected")
                    .Items(2).Value = "2"
                    .Items.Insert(3, "Approved")
                    .Items(3).Value = "3"
                End With
                dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID), "1,2,3", , "1,2", , , " ProposalInwardDate ", , , , , , , , , , , , , , , "OC")
            ElseIf Mode = 3 Then
                ' With ival = 1, only the ADTPID designation gets the three-state dropdown and the
                ' ProposalAppendixA query, which sorts by message creation date and uses only the
                ' first table of the returned set.
                If ival = 1 Then
                    If iDesignationid = Config_Session.GetConfigValue("ADTPID") Then
                        With cboStatus
                            .Items.Clear()
                            .Items.Insert(0, "All")
                            .Items(0).Value = "0"
                            .Items.Insert(1, "In Process")
                            .Items(1).Value = "1"
                            .Items.Insert(2, "Rejected")
                            .Items(2).Value = "2"
                        End With
                        dtProposal = objBP.getProposalMessages(3, 7, 0, 0, 0, 0, 3, "1,2", "Msg.MsgCreateDt", , , , , , , , , , , , , , , 0).Tables(0)

                    Else
                        With cboStatus
                            .Items.Clear()
                            .Items.Insert(0, "Approved")
                            .Items(0).Value = "3"
                        End With
                        dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, -1, "3", , "1,2", , , " ProposalInwardDate ", , , , , , , , , , , , , , , , , FileSubPath)
                    End If
                Else
                    With cboStatus
                        .Items.Clear()
                        .Items.Insert(0, "Approved")
                        .Items(0).Value = "3"
                    End With
                    ' For Guest house -- Proposal is to be recommanded  from ADTP then attend guest House 
                    If iDesignationid = Config_Session.GetConfigValue("ArchitectID") Or iDesignationid = Config_Session.GetConfigValue("LicenseEngineer") Then
                        dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID), -1, -1, , "3", , "1,2", , , " ProposalInwardDate ")
                        'For DCRCell
                    ElseIf iDesignationid = Config_Session.GetConfigValue("DCRCellID") Then
                        dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, , "3", , "1,2", , , " ProposalInwardDate ")
                    Else
                        dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, , "3", , "1,2", , , " ProposalInwardDate ", , , , , , , , , , , , , , , , , FileSubPath)
                    End If
                End If
            ElseIf Mode = 6 Then 'Apeallant
                With cboStatus
                    .Items.Clear()
                    .Items.Insert(0, "Rejected")
                    .Items(0).Value = "2"
                End With
                dtProposal = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, -1, "2", , "1,2", , , " ProposalInwardDate ", , , , , , , , , , , , , , , , , FileSubPath)

            ElseIf Mode = 7 Then
                With cboStatus
                    .Items.Clear()
                    .Items.Insert(0, "In Process")
                    .Items(0).Value = "1"
                End With
                ' Both branches pass "50,1" and the message state "2". Only the non-architect
                ' branch uses the query-string DrawingState and the session PostID.
                If iDesignationid = Config_Session.GetConfigValue("ArchitectID") Or iDesignationid = Config_Session.GetConfigValue("LicenseEngineer") Then
                    dtProposal = BP_Proposal_Status.GetMessage_Process(3, 0, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID), , , , , "50,1", 1, "1", "2", "ProposalInwardDate")
                Else
                    dtProposal = BP_Proposal_Status.GetMessage_Process(3, 0, -1, -1, , , , Config_Session.SessionValue(Config_Session.enConfigKeys.PostID), "50,1", 1, DrawingState, "2", "ProposalInwardDate")
                End If

            ElseIf Mode = 8 Then
                With cboStatus
                    .Items.Clear()
                    .Items.Insert(0, "All")
                    .Items(0).Value = "0"
                    .Items.Insert(1, "In Process")
                    .Items(1).Value = "1"
                    .Items.Insert(2, "Rejected")
                    .Items(2).Value = "2"
                    .Items.Insert(3, "Approved")
                    .Items(3).Value = "3"
                End With
            End If
            ' Column 3 shows the proposal number, so its header uses the same configured label as
            ' lblBCPNo.
            fplistProposal.ActiveSheetView.ColumnHeader.Columns(3).Label = Config_Session.GetConfigValue("BCPNo")

            fillProposalData(dtProposal)
            ' The client-side clkGO() script runs before the GO postback reaches Go_Click.
            btnGO.Attributes.Add("OnClick", "javascript:clkGO();")
            oCommon = Nothing
            oMsg = Nothing
            dsProposal = Nothing
            dtProposal = Nothing
        End If
        objBP = Nothing
        oCommon = Nothing
    End Sub
    ''' <summary>
    ''' Shows the applicant and consultant filter rows and the legend row, then tailors legend
    ''' labels and icons to the session post. The general status rows are hidden whichever post
    ''' matched. An exception is swallowed, so any visibility set before it stays in place.
    ''' </summary>
    Private Sub setDcrCellControls()
        Try
            trArchitect.Visible = True  ' this is consultant in DCRcell
            trApplicant.Visible = True

            trDcrcellLegends.Visible = True
            ' The session PostID is compared with each configured DCR cell post ID in turn. If
            ' none matches, only the shared changes above and below apply.
            Dim iDesignation As Integer = Config_Session.SessionValue(Config_Session.enConfigKeys.PostID)

            If iDesignation = Config_Session.GetConfigValue("DCRCellConversionPostID") Then
                lblDrawingRej.Text = "Drawing not in Format"
            ElseIf iDesignation = Config_Session.GetConfigValue("DCRCellScrutinyPostID") Then
                lblConvDn.Text = " Scrutiny Pending  "
                lblDrawingRej.Text = "Scrutiny Cannot be Done"
                imgConvPn.Visible = False ' Conversion
                imgDrawingPass.Visible = False ' Scrutiny
                lblDrawingPass.Visible = False
                lblConvPn.Visible = False

                imgPrintpn.Visible = False ' Print Pending
                imgPrintdn.Visible = False
                lblPrintdn.Visible = False
                lblPrintpn.Visible = False
            ElseIf iDesignation = Config_Session.GetConfigValue("DCRCellVerificationPostID") Then
                lblDrawingRej.Text = "Drawing Failed in Rules"
                imgConvPn.Visible = False ' Conversion
                imgConvDn.Visible = False
                lblConvDn.Visible = False
                lblConvPn.Visible = False

                imgPrintpn.Visible = False ' Print Pending
                imgPrintdn.Visible = False
                lblPrintdn.Visible = False
                lblPrintpn.Visible = False

            ElseIf iDesignation = Config_Session.GetConfigValue("DCRCellPrintPostID") Then
                imgConvPn.Visible = False ' Conversion
                imgConvDn.Visible = False
                lblConvDn.Visible = False
                lblConvPn.Visible = False

                imgScrDn.Visible = False ' Scrutiny
                lblScrDn.Visible = False
                imgDrawingPass.Visible = False
                lblDrawingPass.Visible = False
                lblDrawingRej.Visible = False
                imgDrawingRej.Visible = False
            End If

            trProposalStatus.Visible = False
            trother.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns a comma-separated list of PostId values for experts in the session department whose
    ''' designations match five configured IDs. For example, rows with 12 and 15 give "12,15". No
    ''' rows, or a Nothing table, give "".
    ''' </summary>
    Private Function GetPostIdList() As String
        Dim dtPostIdList As New DataTable
        Dim sPostID As String = ""
        Dim sDesignationIDs As String
        Dim exp As New HRMS.Expert

        ' Joins five config values into one designation list for GetExperts; an empty config value
        ' still adds its comma.
        sDesignationIDs = Config_Session.GetConfigValue("DCRCellID") & "," & Config_Session.GetConfigValue("singlewin") & "," & Config_Session.GetConfigValue("AEId") & "," & Config_Session.GetConfigValue("ADTPId") & "," & Config_Session.GetConfigValue("COMID")

        dtPostIdList = exp.GetExperts(Config_Session.SessionValue(Config_Session.enConfigKeys.DeptID), , "5,2", , , , sDesignationIDs, , , , "P.Name")
        If Not dtPostIdList Is Nothing Then
            If dtPostIdList.Rows.Count > 0 Then
                For j As Integer = 0 To dtPostIdList.Rows.Count - 1
                    sPostID = sPostID & dtPostIdList.Rows(j)("PostId") & ","
                Next
            End If
        End If
        ' Every PostId was appended with a trailing comma, so the last character is removed:
        ' "12,15," becomes "12,15".
        If sPostID.Length > 0 Then
            Dim length As Integer = sPostID.Length
            sPostID = sPostID.Remove(length - 1, 1)
        End If
        Return sPostID
    End Function
#End Region
#Region "FillGridData"
    ''' <summary>
    ''' Refills the consultant dropdown from the applicant type: 1 loads architects and 2 loads
    ''' license engineers for the session department. Any other positive value leaves the list
    ''' empty.
    ''' </summary>
    Private Sub cboApplicant_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboApplicant.SelectedIndexChanged
        Dim Ocom As New fnCommon
        cboArchitect.Items.Clear()
        If cboApplicant.SelectedValue > 0 Then
            Select Case cboApplicant.SelectedValue
                Case 1
                    Ocom.fillArchitect(cboArchitect, Config_Session.SessionValue(Config_Session.enConfigKeys.DeptID))
                Case 2
                    Ocom.fillLicenseEngineer(cboArchitect, Config_Session.SessionValue(Config_Session.enConfigKeys.DeptID))
            End Select
        Else
            cboArchitect.Items.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Reruns the query for the current mode with the from-date, status and number filters, then
    ''' refills the grid. Any exception is shown in lblerror rather than raised.
    ''' </summary>
    Protected Sub Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGO.Click
        Dim objBP As New ProposalAppendixA
        Dim objBP_Proposal_Status As New BP_Proposal_Status
        Dim oMsg As New VMsgDocument
        Dim ocm As New fnCommon
        Dim dtTable As New DataTable
        Try
            Dim Date5 As Date
            ' A blank hidden from-date becomes 1 January 1900. fillProposalData treats dates with
            ' a year of 1900 or earlier as empty, so this value works as "no date".
            If hidDtFrom.Text.Trim.Length = 0 Then
                Date5 = "01/01/1900"
            Else
                Date5 = fnCommon.convertdate(hidDtFrom.Text)
            End If
            Dim Proposalstatus As String = cboStatus.SelectedValue
            Dim MessageState As String
            ' Status "0" (All) expands to "1,2,3". Modes 1 and 6 narrow this to "1,2" below, mode
            ' 3 forces 3, and modes 2 and 8 keep the result of this step.
            If Proposalstatus = "0" Then
                MessageState = "1,2,3"
            Else
                MessageState = cboStatus.SelectedValue
            End If
            ' Despite the name, this holds the session PostID, and it is passed as the last
            ' argument of several queries below.
            Dim DeptId As String = Config_Session.SessionValue(Config_Session.enConfigKeys.PostID)

            Dim sBCP As String
            If txtBCPNO.Text = "" Then
                sBCP = ""
            Else
                sBCP = txtBCPNO.Text
            End If
            ' Only modes 1, 2, 3, 6 and 8 run a query here. For any other mode dtTable stays
            ' empty, and the "not found" path below runs.
            If Mode = 1 Then    ' For Proposal in Process
                Dim ProStatus As String = cboStatus.SelectedValue
                If ProStatus = "0" Then
                    MessageState = "1,2"
                Else
                    MessageState = cboStatus.SelectedValue
                End If
                If iDesignationid = Config_Session.GetConfigValue("ArchitectID") Or iDesignationid = Config_Session.GetConfigValue("LicenseEngineer") Then
                    ' Date5 is passed in both paired date positions, and sBCP is passed in two
                    ' positions, once before and once after "RT".
                    dtTable = VMsgDocument.GetMessageDocument(3, 0, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID), -1, -1, , 0, , "1,2", , , " ProposalInwardDate ", , , , , , , , , Date5, Date5, , , , , , sBCP, "RT", sBCP, DeptId)
                ElseIf iDesignationid = Config_Session.GetConfigValue("DCRCellID") Then
                    ' In the DCR cell, a selected consultant's ID goes in the fourth argument;
                    ' with none selected, -1 and an empty post list are passed instead.
                    If cboArchitect.SelectedValue <> "" Then
                        dtTable = BP_Proposal_Status.GetMessage_Process(3, 0, -1, cboArchitect.SelectedValue, , , , , "50,1", 1, DrawingState, "1,2", "ProposalInwardDate", , Date5, Date5, sBCP, "ALL", sBCP)
                    Else
                        dtTable = BP_Proposal_Status.GetMessage_Process(3, 0, -1, -1, , , , "", "50,1", 1, DrawingState, "1,2", "ProposalInwardDate", , Date5, Date5, sBCP, "ALL", sBCP)
                    End If
                Else
                    dtTable = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, , MessageState, , "1,2", , , " ProposalInwardDate ", , , , , , , , , Date5, Date5, , , , , , sBCP, "RT", sBCP, DeptId)
                End If
            ElseIf Mode = 2 Then    ' For Proposal Receipts
                Dim ProStatus As String = cboStatus.SelectedValue
                If ProStatus = "0" Then
                    MessageState = "1,2,3"
                Else
                    MessageState = cboStatus.SelectedValue
                End If
                ' Unlike the other modes, mode 2 passes an empty second state list and places the
                ' session person ID just before the number filter.
                dtTable = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, , MessageState, , "", , , " ProposalInwardDate ", , , , , , , , , Date5, Date5, , , , , Config_Session.SessionValue(Config_Session.enConfigKeys.AbsPersonID), sBCP, "RT")
            ElseIf Mode = 3 Then    ' For Proposal from ADTP to Guest House
                MessageState = 3
                dtTable = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, , MessageState, , "1,2", , , " ProposalInwardDate ", , , , , , , , , Date5, Date5, , , , , , sBCP, "RT", sBCP, DeptId)
            ElseIf Mode = 6 Then    ' Appeallant
                Dim ProStatus As String = cboStatus.SelectedValue
                If ProStatus = "0" Then
                    MessageState = "1,2"
                Else
                    MessageState = cboStatus.SelectedValue
                End If
                dtTable = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, , MessageState, , "1,2", , , " ProposalInwardDate ", , , , , , , , , Date5, Date5, , , , , , sBCP, "RT", sBCP, DeptId)
            ElseIf Mode = 8 Then
                dtTable = VMsgDocument.GetMessageDocument(3, 0, -1, -1, -1, -1, , MessageState, , "1,2", , , " ProposalInwardDate ", , , , Date5, Date5, , , , , , , , , , , sBCP, "ALL", sBCP)
            End If

            ' hfSearch is cleared here because fillProposalData only appends to it, and it would
            ' otherwise keep the numbers from the previous search.
            hfSearch.Value = ""
            ' On zero rows the grid is emptied and the count shows 0. A non-blank error passed in
            ' the query string replaces the "not found" message.
            If dtTable.Rows.Count = 0 Then
                fplistProposal.ActiveSheetView.Rows.Count = dtTable.Rows.Count
                lblTotalPraposals.Text = CStr(dtTable.Rows.Count)
                lblerror.Text = "Proposals not found"
                If Not Trim(Request.QueryString("error")) = "" Then
                    lblerror.Text = Server.HtmlEncode(Request.QueryString("error"))
                End If
            Else
                fillProposalData(dtTable)
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Writes one grid row per data row. Column 1 holds the status icon, column 2 the status text,
    ''' column 3 a linked proposal number, column 4 the consultant or applicant name, columns 5 and
    ''' 6 lookup text, and columns 7 and 8 the dates. It also collects the shown numbers into
    ''' hfSearch.
    ''' </summary>
    Private Sub fillProposalData(ByVal dtProposal As DataTable)
        Dim ocom As New fnCommon
        Try
            With fplistProposal.ActiveSheetView
                .Columns(4).Label = "Consultant Name"
                .Columns(3).Width = "160"
                .Columns(4).Width = "220"
                .Columns(5).Width = "150"

                ' The row count is set before the loop, so an empty table clears the grid while
                ' the loop and total label are skipped.
                .RowCount = dtProposal.Rows.Count
                If dtProposal.Rows.Count > 0 Then
                    .Rows.Count = dtProposal.Rows.Count
                    Dim rowindex As Integer
                    Dim currentrowcount As Integer
                    lblTotalPraposals.Text = CStr(dtProposal.Rows.Count)
                    Dim FlowID As Integer
                    Dim ProposalID As Integer
                    Dim Date1 As Date
                    For rowindex = 0 To dtProposal.Rows.Count - 1
                        FlowID = dtProposal.Rows(rowindex)("FlowID")
                        ProposalID = dtProposal.Rows(rowindex)("ProposalID")
                        ' The message ID is stored in the row tag, and the detail links below read
                        ' it back as iID.
                        .Rows(rowindex).Tag = dtProposal.Rows(rowindex)("MsgId")
                        Dim objBP_Proposal_Status As New BP_Proposal_Status
                        ' The proposal's sub-status is loaded per row and combined with the row's
                        ' State to get the legend string.
                        objBP_Proposal_Status.GetByProcessID(ProposalID, "TCDataSource")
                        If Not objBP_Proposal_Status Is Nothing Then
                            Dim status As String = BPAMSCommon.getStatusLegends(dtProposal.Rows(rowindex)("State"), objBP_Proposal_Status.DwgSubStatus)
                            ' The legend comes back "$"-separated: part 0 is the icon image for
                            ' column 1 and part 2 is the text for column 2.
                            Dim str As String() = Split(status, "$")
                            .Cells(rowindex, 1).CellType = New ImageCellType(str(0))
                            .Cells(rowindex, 2).Value = str(2)
                        End If
                        objBP_Proposal_Status = Nothing
                        ' The link target depends on ival first, then the DCR cell designation.
                        ' With ival = 1 the link carries the proposal ID and ival=1, and column 4
                        ' shows the architect type name instead of Name.
                        If ival = 1 Then
                            .Cells(rowindex, 3).CellType = New HyperLinkCellType("ViewProposal.aspx?iProposalID=" & ProposalID & "&iID=" & .Rows(rowindex).Tag & "&mode=" & Mode & "&FlowId=" & FlowID & "&ival=1", "", "_self")
                            If Not IsDBNull(dtProposal.Rows(rowindex)("ArchitectTypeName")) Then
                                .Cells(rowindex, 4).Value = Replace(dtProposal.Rows(rowindex)("ArchitectTypeName"), "$", " ")
                            End If

                        ElseIf iDesignationid = Config_Session.GetConfigValue("DCRCellID") Then
                            .Cells(rowindex, 3).CellType = New HyperLinkCellType("../../BPAMS.Common/CommonPages/ViewDcrCell.aspx?iID=" & .Rows(rowindex).Tag & "&mode=" & Mode & "&DrawingState=" & DrawingState & "&FlowId=" & FlowID & "&iBack=" & iBack & "&Scrutiny=" & Request.QueryString("Scrutiny") & _
                                                                    "&ManDoc=Yes" & "&OptDoc=Yes" & "&AllDoc=No", "", "_self")
                            ' Mode 3 replaces the DCR cell link with the standard ViewProposal
                            ' link, which has no document flags.
                            If Mode = 3 Then
                                .Cells(rowindex, 3).CellType = New HyperLinkCellType("ViewProposal.aspx?iID=" & .Rows(rowindex).Tag & "&mode=" & Mode & "&DrawingState=" & DrawingState & "&FlowId=" & FlowID & "&iBack=" & iBack & "&Scrutiny=" & Scrutiny, "", "_self")
                            End If
                            If Not IsDBNull(dtProposal.Rows(rowindex)("Name")) Then
                                ' "$" separators in the stored name become spaces, so "A$B" is
                                ' shown as "A B".
                                .Cells(rowindex, 4).Value = Replace(dtProposal.Rows(rowindex)("Name"), "$", " ")
                            End If
                        Else

                            .Cells(rowindex, 3).CellType = New HyperLinkCellType("ViewProposal.aspx?iID=" & .Rows(rowindex).Tag & "&mode=" & Mode & "&DrawingState=" & DrawingState & "&FlowId=" & FlowID & "&iBack=" & iBack & "&Scrutiny=" & Scrutiny, "", "_self")
                            If Not IsDBNull(dtProposal.Rows(rowindex)("Name")) Then
                                .Cells(rowindex, 4).Value = Replace(dtProposal.Rows(rowindex)("Name"), "$", " ")
                            End If
                        End If

                        ' A null BCPNO leaves the column 3 text empty and adds nothing to
                        ' hfSearch. Only a blank, non-null BCPNO falls back to TempNO.
                        If Not IsDBNull(dtProposal.Rows(rowindex)("BCPNO")) Then
                            If Not Trim(dtProposal.Rows(rowindex)("BCPNO")) = "" Then
                                ' A ReservationID other than "0" adds a suffix, so BCPNO "B12"
                                ' with ReservationID 2 is shown as "B12(Sub-2)".
                                If dtProposal.Rows(rowindex)("ReservationID").ToString = "0" Then
                                    .Cells(rowindex, 3).Value = dtProposal.Rows(rowindex)("BCPNO")
                                Else
                                    .Cells(rowindex, 3).Value = dtProposal.Rows(rowindex)("BCPNO") & "(Sub-" & dtProposal.Rows(rowindex)("ReservationID") & ")"
                                End If
                                ' Only the bare number is collected, without the suffix, so two
                                ' rows give ",B12,B13" with a leading comma.
                                hfSearch.Value = hfSearch.Value & "," & dtProposal.Rows(rowindex)("BCPNO")
                            Else
                                If dtProposal.Rows(rowindex)("ReservationID").ToString = "0" Then
                                    .Cells(rowindex, 3).Value = dtProposal.Rows(rowindex)("TempNO")
                                Else
                                    .Cells(rowindex, 3).Value = dtProposal.Rows(rowindex)("TempNO") & "(Sub-" & dtProposal.Rows(rowindex)("ReservationID") & ")"
                                End If
                                hfSearch.Value = hfSearch.Value & "," & dtProposal.Rows(rowindex)("TempNO")

                            End If
                        End If
                        ' Stored numeric codes are turned into display text through XMLRead before
                        ' they reach columns 5 and 6.
                        If Not IsDBNull(dtProposal.Rows(rowindex)("ProposedProject")) Then .Cells(rowindex, 5).Value = XMLRead.xmlread("ProposedProject", CInt(dtProposal.Rows(rowindex)("ProposedProject")))
                        If Not IsDBNull(dtProposal.Rows(rowindex)("CaseType")) Then .Cells(rowindex, 6).Value = XMLRead.xmlread("CaseType", CInt(dtProposal.Rows(rowindex)("CaseType")))
                        If Not IsDBNull(dtProposal.Rows(rowindex)("ProposalInwardDate")) Then
                            Date1 = dtProposal.Rows(rowindex)("ProposalInwardDate")
                            ' Inward dates with a year of 1900 or earlier are left blank, while
                            ' start dates in that range show "-".
                            If Date1.Year > 1900 Then
                                .Cells(rowindex, 7).Value = ocom.convertdate(dtProposal.Rows(rowindex)("ProposalInwardDate"))
                            End If
                        End If
                        If Not IsDBNull(dtProposal.Rows(rowindex)("StartDate")) Then
                            Date1 = dtProposal.Rows(rowindex)("StartDate")
                            If Date1.Year > 1900 Then
                                .Cells(rowindex, 8).Value = ocom.convertdate(dtProposal.Rows(rowindex)("StartDate"))
                            Else
                                .Cells(rowindex, 8).Value = "-"
                            End If
                        Else
                            .Cells(rowindex, 8).Value = "-"
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' An error partway through leaves the rows already written in the grid and shows only
            ' the exception message.
            lblerror.Text = ex.Message
        End Try
    End Sub

#End Region
End Class
