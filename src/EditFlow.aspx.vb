Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports CoServer
Imports CSWorkFlow
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports Telerik.WebControls


Partial Class EditFlow
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Reads the record id from the "iID" query-string value on every access, so the page load, the
    ''' grid building and the Ajax handler all see the same id; a missing value gives 0 and a
    ''' non-numeric value makes CInt throw.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return CInt(Request.QueryString.Item("iID"))
        End Get
    End Property
    ''' <summary>
    ''' IniPage runs on every request, but the proposal details and flow history are built only on
    ''' the first request; postbacks, including the Ajax "MakeActive" callback, skip both loaders.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")


        If Not IsPostBack Then
            ' The proposal header is filled first, then the flow layout, which writes into
            ' litHTML, lblTotalTime and the hidden fields that MakeActive later reads.
            GetProposalData()
            fillFlowLayoutData()

        End If

    End Sub

#Region "Proposal Related Data"
    ''' <summary>
    ''' This Functions Fills the Page with theData 
    ''' 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetProposalData()

        Dim objProposalAppendixA As New ProposalAppendixA()
        Dim objLocation As New CoServer.VRecordLocation
        Dim TableName As String
        Dim ProjectType As String
        Dim Sector As String

        Dim Massage As String

        Dim VPNo As String

        ''Fetching the exsisting data of current case using Id pass through the Qustring

        objProposalAppendixA.getCALRERAProposalAppendixA(2, MessageId)
        ' The displayed number falls back in order: VPNo, then TempNo, then AutoDCRRunKey, taking
        ' the first one that is not blank after trimming; if all three are blank, the textbox gets
        ' an unassigned value.
        If objProposalAppendixA IsNot Nothing Then
            With objProposalAppendixA
                '' PROCESS TO FILL The VPNo 
                If Trim(.VPNo) <> "" Then
                    VPNo = .VPNo

                ElseIf Trim(.TempNo) <> "" Then
                    VPNo = .TempNo

                ElseIf Trim(.AutoDCRRunKey) <> "" Then
                    VPNo = .AutoDCRRunKey

                End If

                txtVPNo.Text = VPNo

                ''PROCESS TO FILL THE Case Type
                cboCaseType.Text = getCaseType(CInt(.CaseType), enCaseNameType.FullName)

                ' The proposal date is shown through the shared date formatter rather than with
                ' its raw ToString form.
                txtProposalDate.Text = fnCommon.convertdate(.ProposalDate)


                'PROCESS TO FILL THE SECTOR
                objLocation.GetLocationById(CLng(.AreaCode), "DataSource")
                ' GetLocationById fills objLocation from the proposal's area code, and the
                ' location name found there is shown as the sector.
                With objLocation
                    Sector = .LocationName
                End With


                cboSector.Text = Sector

                ''PROCESS TO FILL THE PROJECT TYPE

                Select Case .ProposedProject
                    ' Maps the stored project code to a display label by exact, case-sensitive
                    ' string match; a code not listed here leaves ProjectType unassigned, so the
                    ' label shows nothing.
                    Case "0"
                        ProjectType = " "
                    Case "AMLG"
                        ProjectType = " Amalgamation"

                    Case "SD"
                        ProjectType = "Land Division"

                    Case "SD + AMLG"
                        ProjectType = " Land Division + Amalgamation"
                    Case "AMLG + SD"
                        ProjectType = "Amalgamation + Land Division"

                    Case "Development"
                        ProjectType = "Proposed Building"
                    Case "AMLG + Development"
                        ProjectType = "Amalgamation + Proposed Building"
                    Case "SD + Development"
                        ProjectType = "Land Division + Proposed Building"
                    Case "AMLG + SD + Dev"
                        ProjectType = "Amalgamation + Land Division + Proposed Building"
                    Case "SD + AMLG + Dev"
                        ProjectType = "Land Division + Amalgamation + Proposed Building"

                    Case "Lay + Build"
                        ProjectType = "Layout of Building"
                    Case "Lay + Build + Development"
                        ProjectType = "Layout of Building + Proposed Building"

                End Select

                lblProposedProject.Text = ProjectType

                lblProposlType.Text = .ProposalType

            End With

        End If
        objProposalAppendixA = Nothing
        objLocation = Nothing
    End Sub


    ''' <summary>
    ''' This function will return case type based on passed application case type
    ''' </summary>
    ''' <param name="iCaseType"></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function getCaseType(ByVal iCaseType As Integer, ByVal sNameType As enCaseNameType)
        ' Translates the numeric case type into either a full label or a three-letter code,
        ' depending on sNameType; a case type outside 1 to 11 leaves sCastType unset, so the
        ' function returns Nothing. For example, 6 with FullName gives "Change of Use", and with
        ' ShortName it gives "CHG".
        Dim sCastType As String
        Select Case UCase(sNameType)
            Case enCaseNameType.FullName
                Select Case iCaseType
                    Case 1
                        sCastType = "New"
                    Case 2
                        sCastType = "Revised"
                    Case 3
                        sCastType = "Revalidation"
                    Case 4
                        sCastType = "Record Plan"
                    Case 5
                        sCastType = "Repairs"
                    Case 6
                        sCastType = "Change of Use"
                    Case 7
                        sCastType = "Temporary"
                    Case 8
                        sCastType = "Extension"
                    Case 9
                        sCastType = "Compound Wall"
                    Case 10
                        sCastType = "Renewal"
                    Case 11
                        sCastType = "Addition/Alteration"
                End Select
            Case enCaseNameType.ShortName
                Select Case iCaseType
                    Case 1
                        sCastType = "NEW"
                    Case 2
                        sCastType = "REV"
                    Case 3
                        sCastType = "RVA"
                    Case 4
                        sCastType = "RCP"
                    Case 5
                        sCastType = "REP"
                    Case 6
                        sCastType = "CHG"
                    Case 7
                        sCastType = "TMP"
                    Case 8
                        sCastType = "EXT"
                    Case 9
                        sCastType = "CMW"
                    Case 10
                        sCastType = "REN"
                    Case 11
                        sCastType = "ALT"
                End Select
        End Select


        Return sCastType
    End Function

    ''' <summary>
    ''' Selects which label set getCaseType returns; GetProposalData uses FullName.
    ''' </summary>
    Public Enum enCaseNameType
        FullName = 1
        ShortName = 2
    End Enum

#End Region


    ''' <summary>
    ''' Builds the flow history as raw HTML, one block per submission. Within each submission, every
    ''' flow row becomes a "portlet" card, and the cards are dealt across four columns in order.
    ''' Each block gets a header row with the time taken and a Show link. The last card of the
    ''' highest submission also records the flow id and target name for MakeActive.
    ''' </summary>
    Public Sub fillFlowLayoutData()
        Dim objFlow As New VMsgFlow
        Dim dt_FlowGroupData As New DataTable
        Dim dtMaxGroupData As New DataTable
        Dim iStopNumber As Integer
        Dim iStartNumber As Integer
        Dim iMaxSubmissionNo As Integer
        Dim iRowCount As Integer
        Dim iCount As Integer


        Dim sOrigen As String
        Dim sDiv1Content As String ''1ST Column
        Dim sDiv2Content As String '2nd Column
        Dim sDiv3Content As String '3RD Column
        Dim sDiv4Content As String '4th Column
        Dim sDiv5Content As String
        Dim iColumnNo As Integer
        Dim sCompleteDiv As String
        Dim sStartImage As String
        Dim sEndImage As String
        Dim sToolTip As String
        Dim sDateIn As String
        Dim sDateOut As String
        Dim objDr As DataRow
        Dim sFinalData As String
        Dim sTotalTime As String
        Dim iSpanDays As Integer
        Dim iSpanHours As Integer
        Dim iSpanMinutes As Integer
        Dim sTimeSpan As String
        Dim sWorkFlowTime As String
        Dim dtFDate As Date
        Dim dtTdate As Date
        Dim tsTimeSpan As TimeSpan
        Dim tsTotalSpan As TimeSpan
        Dim iLine As Integer
        Dim sLineAttribute As String
        Dim sLineDesc As String
        Dim sColor As String
        Dim iID1 As Integer
        Dim iID2 As Integer
        Dim sImage As String


        dtMaxGroupData = objFlow.GetMaxFlowGroup(MessageId)

        ' Column "column1" of the first row holds the highest submission number, which becomes the
        ' loop's upper bound; submissions are assumed to be numbered consecutively from 1.
        iMaxSubmissionNo = CInt(dtMaxGroupData.Rows(0).Item("column1"))


        For iSubmissionNo As Integer = 1 To iMaxSubmissionNo

            ' Per-submission state is reset here so that cards and totals from the previous
            ' submission do not carry into the next block.
            iStopNumber = 1
            iColumnNo = 1

            sCompleteDiv = Nothing
            sDiv4Content = Nothing
            sDiv1Content = Nothing
            sDiv2Content = Nothing
            sDiv3Content = Nothing
            sDiv5Content = Nothing

            tsTotalSpan = Nothing
            sTotalTime = ""

            iCount = 0
            dt_FlowGroupData = objFlow.GetFlowGroup(MessageId, CShort(iSubmissionNo), True, -1)
            ' iRowCount is the number of columns; iCount counts cards placed since the last wrap
            ' back to column 1.
            iRowCount = 4
            For Each objDr In dt_FlowGroupData.Rows
                iCount = iCount + 1

                ' A year of 1900 or earlier is treated as "no date". A missing inward date shows
                ' as empty text, and a missing outward date shows as "-".
                If objDr.Item("InwardDate").Year > 1900 Then
                    sDateIn = objDr("InwardDate").ToString
                Else
                    sDateIn = ""
                End If

                If objDr.Item("OutwardDate").Year > 1900 Then
                    sDateOut = objDr("OutwardDate").ToString
                Else
                    sDateOut = "-"
                End If

                dtFDate = objDr.Item("InwardDate")
                ' If there is no outward date, the stage is still open, so its duration is
                ' measured up to the current time.
                If objDr.Item("OutwardDate").year <> 1900 Then
                    dtTdate = objDr.Item("OutwardDate")
                Else
                    dtTdate = Now
                End If

                ' Only days, hours and whole minutes are kept. For example, inward 09:00 and
                ' outward 2 days 3 hours 0 minutes later gives "2days 3hrs ": zero parts are
                ' skipped, and a span under one minute becomes "0min".
                tsTimeSpan = dtTdate.Subtract(dtFDate)
                iSpanDays = tsTimeSpan.Days
                iSpanHours = tsTimeSpan.Hours
                iSpanMinutes = tsTimeSpan.Minutes

                ' Both totals depend only on the submission, not on the row, so they are
                ' recomputed identically for every row. The two calls differ only in the fourth
                ' flag. Because lblTotalTime is overwritten for each submission, it ends up
                ' holding the value for the last submission.
                sTotalTime = objFlow.GetTotalFlowTime(MessageId, _
                                                      CShort(iSubmissionNo), _
                                                      False, False, -1)

                lblTotalTime.Text = objFlow.GetTotalFlowTime(MessageId, _
                                                             CShort(iSubmissionNo), _
                                                             False, True, -1)
                sTimeSpan = ""
                If iSpanDays > 0 Then
                    sTimeSpan = CStr(iSpanDays) & "days "
                End If

                If iSpanHours > 0 Then
                    sTimeSpan = sTimeSpan & CStr(iSpanHours) & "hrs "
                End If

                If iSpanMinutes > 0 Then
                    sTimeSpan = sTimeSpan & CStr(iSpanMinutes) & "min "
                End If

                If sTimeSpan = "" Then
                    sTimeSpan = "0min"
                End If

                ' Returned flows get a left-pointing arrow and "Returned from" tooltip text, and
                ' all other statuses get the forward arrow and "Send from" text. When source and
                ' target are the same, the tooltip is empty.
                If objDr("FlowStatus") <> VFlow.Flow_Status.Returned Then
                    sStartImage = Config_Session.ImagePath() + "/Icons/arrow.gif"
                    If objDr("SourceName") <> objDr("TargetName") Then
                        sWorkFlowTime = "Send from " & Trim(CStr(objDr("SourceName"))) & " to " & Trim(CStr(objDr("TargetName"))) & ""
                    Else
                        sWorkFlowTime = ""

                    End If
                ElseIf objDr("FlowStatus") = VFlow.Flow_Status.Returned Then
                    sStartImage = Config_Session.ImagePath() + "/Icons/arrowleft.gif"
                    If objDr("SourceName") <> objDr("TargetName") Then
                        sWorkFlowTime = "Returned from " & Trim(CStr(objDr("SourceName"))) & " to " & Trim(CStr(objDr("TargetName"))) & ""
                    Else
                        sWorkFlowTime = ""

                    End If
                End If

                Dim sTargetName As String
                ' Target names longer than 20 characters are cut for the card header. For example,
                ' a 25-character name shows its first 20 characters followed by "..".
                sTargetName = Trim(objDr("TargetName"))

                If sTargetName.Length > 20 Then
                    sTargetName = sTargetName.Substring(0, 20) & ".."
                End If

                ' Only the final row of the highest-numbered submission counts as the current
                ' stage. It gets a green border and a check icon, and its flow id and name are
                ' stored in hidden fields for the MakeActive callback. The Make Active button
                ' appears only when responderactive equals 4.
                If iStopNumber = dt_FlowGroupData.Rows.Count And iSubmissionNo = dtMaxGroupData.Rows(0).Item("column1") Then

                    hfFlowId.Value = CStr(objDr.Item("flowid"))

                    sImage = "<img src='" + Config_Session.ImagePath() + "Icons/check.gif' alt='' class='ImageClass' align='right'/>"

                    sDiv4Content = "<div class='portlet' style='border-color:Green; border-width:0.2em;' >" + "<div title='" + sWorkFlowTime + "' class='portlet-header'>" + sImage + "<span style='text-align: left; width: 48%;'>" + sTargetName + "</span>" + "<br /><div style='text-align: center;width:100%;'>" + sTimeSpan + "</div>" + "</div>" + "<div class='portlet-content'>" + "I/w:" + fnCommon.convertdate(sDateIn) + "<br />" + "O/w:" + CStr(IIf(objDr.Item("OutwardDate").Year <= 1900, "-", fnCommon.convertdate(objDr("OutwardDate")))) + "</div>" + CStr(IIf(objDr("responderactive") = 4, "<div align='center'><input id='btnMakeActive' type='button' value='Make Active' class='effect1'  onclick='javascript:clkSetActive();'/></div><div style='height: 4px'></div>", "")) + "</div>"
                    hfEmpName.Value = sTargetName
                Else
                    ' The last card of any earlier submission gets the stop icon. Every other card
                    ' uses the arrow chosen above and the preformatted outward date.
                    If iStopNumber = dt_FlowGroupData.Rows.Count Then
                        sImage = "<img src='" + Config_Session.ImagePath() + "Icons/FlowStop.gif' alt='' class='ImageClass' align='right'/>"
                        sDiv4Content = "<div class='portlet' style='border-width:0.2em;' >" + "<div title='" + sWorkFlowTime + "' class='portlet-header'>" + sImage + "<span style='text-align: left; width: 48%;'>" + sTargetName + "</span>" + "<br /><div style='text-align: center;width:100%;'>" + sTimeSpan + "</div>" + "</div>" + "<div class='portlet-content'>" + "I/w:" + fnCommon.convertdate(sDateIn) + "<br />" + "O/w:" + CStr(IIf(objDr.Item("OutwardDate").Year <= 1900, "-", fnCommon.convertdate(objDr("OutwardDate")))) + "</div></div>"

                    Else
                        sImage = "<img src='" + sStartImage + "' alt='' class='ImageClass' align='right' /> "
                        sDiv4Content = "<div class='portlet'>" + "<div title='" + sWorkFlowTime + "' class='portlet-header'>" + sImage + "<span style='text-align: left; width: 48%;'>" + sTargetName + "</span>" + "<br /><div style='text-align: center;width:100%;'>" + sTimeSpan + "</div>" + "</div>" + "<div class='portlet-content'>" + "I/w:" + fnCommon.convertdate(sDateIn) + "<br />" + "O/w:" + fnCommon.convertdate(sDateOut) + "</div>" + "</div>"
                    End If
                End If
                '' Change For returm
                If objDr("FlowStatus") = VFlow.Flow_Status.Rejected Then

                    ' Rejected flows get a red border by rewriting the card's opening tag. For
                    ' "<div class='portlet'><div title='...", the text before "><div title='" is
                    ' "<div class='portlet'", which is replaced by the red-styled tag; the
                    ' following ">" is kept. This also overrides the green or plain border set
                    ' above.
                    iID1 = sDiv4Content.IndexOf("><div title='")

                    sOrigen = sDiv4Content.Substring(0, iID1)
                    sColor = sOrigen.Replace(sOrigen, "<div class='portlet' style='border-color:Red; border-width:0.2em;'")
                    sDiv4Content = sDiv4Content.Replace(sOrigen, sColor)
                End If


                ' Cards go to columns 1 to 4 in turn, and the fourth column is held in
                ' sDiv5Content. With 6 rows, column 1 gets cards 1 and 5, column 2 gets cards 2
                ' and 6, and columns 3 and 4 get cards 3 and 4.
                If iColumnNo = 1 Then
                    sDiv1Content = sDiv1Content + sDiv4Content
                ElseIf iColumnNo = 2 Then
                    sDiv2Content = sDiv2Content + sDiv4Content
                ElseIf iColumnNo = 3 Then
                    sDiv3Content = sDiv3Content + sDiv4Content
                ElseIf iColumnNo = 4 Then
                    sDiv5Content = sDiv5Content + sDiv4Content
                End If

                iStopNumber = iStopNumber + 1
                iColumnNo = iColumnNo + 1

                ' After every fourth card, placement wraps back to column 1 and the per-row
                ' counter restarts.
                If iRowCount = iCount Then
                    iColumnNo = 1
                    iCount = 0
                End If

                ' The whole submission block is rebuilt after each row, so once the row loop ends
                ' it holds every card. The block starts hidden, and its id "divSubmissionN" pairs
                ' with the "SubmissionN" id of the Show link added below. If a submission has no
                ' rows, sCompleteDiv stays Nothing and only the header row is added.
                sCompleteDiv = "<div id='divSubmission" & CStr(iSubmissionNo) & "' style='width:800px;display:none;'><div class='column' style=" & Chr(34) & "left:1%;" & Chr(34) & " >" & sDiv1Content & "</div><div class='column' style=" & Chr(34) & "left:25%;" & Chr(34) & ">" & sDiv2Content & "</div><div class='column' style=" & Chr(34) & "left:50%;" & Chr(34) & ">" & sDiv3Content & "</div><div class='column' style=" & Chr(34) & "left:74%;" & Chr(34) & ">" & sDiv5Content & "</div></div>"
            Next


            ' Appends rather than replaces, so submissions are stacked in ascending order, each
            ' header row followed directly by its hidden card block.
            litHTML.Text = litHTML.Text & "<div class='showHide' style='width: 95%; text-align: center;'><table style='width: 95%;'><tr><td style='width: 40%;color:Blue;'>Submission" & CStr(iSubmissionNo) & "<br/></td><td style='width: 40%;color:Blue; '>Time Taken: " & sTotalTime & " </td><td align='right'><a id='Submission" & CStr(iSubmissionNo) & "' style='text-align: right;  color: Blue; cursor: hand;'>Show</a><br/></td> </tr></table> </div><br />" & sCompleteDiv

        Next


    End Sub

#Region "Response Control"

    ''' <summary>
    ''' Handles client Ajax calls; the argument is upper-cased, so "makeactive" in any letter case
    ''' triggers MakeActive, and any other argument is ignored.
    ''' </summary>
    Protected Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Dim sArgumets As String

        sArgumets = UCase(e.Argument)
        Select Case sArgumets
            Case "MAKEACTIVE"
                MakeActive()

        End Select


    End Sub


#End Region

#Region "Workflow Updation"

    ''' <summary>
    ''' This method will update flow of workflow
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MakeActive()
        Dim objMsgFlowTarget As New VMsgFlowTarget
        Dim iFlowId As Integer

        ' The flow id comes from the hidden field set while building the layout, which marks the
        ' last stage of the highest submission; a blank value would make CInt throw.
        iFlowId = CInt(hfFlowId.Value)
        objMsgFlowTarget = New VMsgFlowTarget(iFlowId)

        ' The flow is reactivated only if it belongs to the message given in the query string and
        ' its responder status is currently Closed; otherwise nothing is changed and no message or
        ' script is sent.
        If objMsgFlowTarget IsNot Nothing AndAlso New VMsgFlow(iFlowId).MsgId = MessageId AndAlso objMsgFlowTarget.ResponderActive = VMsgFlowTarget.ResponderStatus.Closed Then
            With objMsgFlowTarget
                ' Setting the status alone is not saved; Update writes it, and only then are the
                ' confirmation text and the client script queued.
                .ResponderActive = VMsgFlowTarget.ResponderStatus.Active
                .Update()
                lblError.Text = "Flow Updated!!!"

                ' "clk();" is queued to run in the browser when the Ajax response returns.
                RadAjaxManager1.ResponseScripts.Add("clk();")
            End With
        End If
        objMsgFlowTarget = Nothing


    End Sub

#End Region

End Class
