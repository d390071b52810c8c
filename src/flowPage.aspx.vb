Imports System.Data
Imports CSWorkFlow
Imports seConfigBPAMS
Imports CoServer
Imports System.Data.SqlClient
''' <summary>
''' Page that renders the routing history of one message as HTML: each submission group becomes a
''' clickable header row followed by a hidden block of up to four columns of portlet boxes.
''' </summary>
Public Class flowPage
    Inherits System.Web.UI.Page

    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents hfWidthScreen As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' Receives the total flow time text. It is rewritten for every flow row, so after rendering it
    ''' holds the value from the last row of the last group.
    ''' </summary>
    Protected WithEvents lblTotalTime As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Accumulates the generated markup. Each group's header and column block is appended in group
    ''' order.
    ''' </summary>
    Protected WithEvents litHTML As Global.System.Web.UI.WebControls.Literal

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Page_Load runs on every request, including postbacks. The query string value is
        ' converted implicitly to the Integer parameter.
        fillFlowLayoutData(Request.QueryString("MessageId"))

    End Sub
    ''' <summary>
    ''' Builds the markup group by group. GetMaxFlowGroup supplies the group count, GetFlowGroup
    ''' supplies each group's rows, and GetTotalFlowTime supplies the time texts.
    ''' </summary>
    Public Sub fillFlowLayoutData(ByVal piMessageId As Integer)
        Dim lsImagepath As String
        Dim lsToolTip As String
        Dim lsDivs As String
        Dim lsColumnString As String
        Dim lcVMsgFlow As New CSWorkFlow.VMsgFlow()
        Dim ldtFlow As New DataTable()
        Dim ldtGroup As New DataTable
        Dim liRowCount As Integer
        ldtGroup = lcVMsgFlow.GetMaxFlowGroup(piMessageId)


        Dim ldrFlow As DataRow
        Dim liRow As Integer
        Dim liColumnNo As Integer
        Dim lsWidth As String
        Dim lsHTML As String
        Dim lsImageTag As String
        Dim lsColumn1 As String
        Dim lsColumn2 As String
        Dim lsColumn3 As String
        Dim lsColumn4 As String
        Dim lsPending As String
        Dim lsLastStopStatus As String
        Dim lsInwardDate As String

        Dim liDiffDay As Integer
        Dim liDiffHours As Integer
        Dim liDiffMinutes As Integer
        Dim liForEach As Integer
        Dim lsTotalTime As String
        Dim ltsTotalTime As System.TimeSpan
        Dim liMaxColumns As Integer
        Dim lsTargetName As String
        Dim lsTotalFlowTimeForSingleUser As String
        Dim ldtInwardDate As Date
        Dim ldtOutwardDate As Date
        Dim lsSourcePostname As String

        Dim lsOutwardDate As String
        Dim lsOutwardDisplay As String


        ' Groups are numbered from 1 up to the value in column1 of the first returned row.
        ' Per-group state is reset before that group's rows are read.
        For liRowCount = 1 To ldtGroup.Rows(0)("column1")


            liColumnNo = 1
            liRow = 1
            lsDivs = Nothing
            lsColumnString = Nothing
            lsColumn1 = Nothing
            lsColumn2 = Nothing
            lsColumn3 = Nothing
            lsColumn4 = Nothing
            ltsTotalTime = Nothing
            liForEach = 0
            ldtFlow = lcVMsgFlow.GetFlowGroup(piMessageId, liRowCount, True, -1)
            liMaxColumns = 4

            ' Rows are dealt round-robin across four columns. Rows 1–4 go to columns 1–4, row 5
            ' returns to column 1, and so on. liForEach counts rows since the last wrap.
            For Each ldrFlow In ldtFlow.Rows

                liForEach = liForEach + 1
                ldtInwardDate = CDate(ldrFlow("InwardDate"))
                ' A date whose year is 1900 or earlier is treated as a placeholder. A placeholder
                ' inward date shows blank, and a placeholder outward date shows "-".
                If ldtInwardDate.Year > 1900 Then
                    lsInwardDate = ldrFlow("InwardDate").ToString
                Else
                    lsInwardDate = ""
                End If
                ldtOutwardDate = CDate(ldrFlow("OutwardDate"))
                If ldtOutwardDate.Year > 1900 Then
                    lsOutwardDate = ldrFlow("OutwardDate").ToString
                Else
                    lsOutwardDate = "-"
                End If

                ' The elapsed time runs from inward to outward. When the outward year is 1900, the
                ' step is still open, so it runs to the current time instead.
                Dim ldtTime1 As Date = CDate(ldrFlow("InwardDate"))
                Dim ldtTime2 As Date
                If Not ldtOutwardDate.Year = 1900 Then
                    ldtTime2 = ldrFlow("OutwardDate")
                Else
                    ldtTime2 = Now
                End If
                Dim ldtDiff As System.TimeSpan = ldtTime2.Subtract(ldtTime1)

                liDiffDay = ldtDiff.Days
                liDiffHours = ldtDiff.Hours
                liDiffMinutes = ldtDiff.Minutes

                '''''''''''''New time Details'''''''''''''''''''''''''''''''

                lsTotalFlowTimeForSingleUser = lcVMsgFlow.GetTotalFlowTime(piMessageId, CShort(liRowCount), False, False, -1)
                Me.lblTotalTime.Text = lcVMsgFlow.GetTotalFlowTime(piMessageId, CShort(liRowCount), False, True, -1)
                lsTotalTime = ""
                ' Only positive parts are shown. For example, 1 day, 3 hours and 0 minutes gives
                ' "1days 3hrs ". When every part is zero or below, such as a span under a minute,
                ' the text is "0min".
                If liDiffDay > 0 Then
                    lsTotalTime = CStr(liDiffDay) & "days "
                End If
                If liDiffHours > 0 Then
                    lsTotalTime = lsTotalTime & CStr(liDiffHours) & "hrs "
                End If
                If liDiffMinutes > 0 Then
                    lsTotalTime = lsTotalTime & CStr(liDiffMinutes) & "min "
                End If
                If lsTotalTime = "" Then
                    lsTotalTime = "0min"
                End If


                lsSourcePostname = "-"
                If Not IsDBNull(ldrFlow("SourceName")) Then
                    lsSourcePostname = Trim(ldrFlow("SourceName"))
                End If


                ' A right arrow marks a forward step and a left arrow marks a returned step. The
                ' tooltip names the source and target with their designations, but only when the
                ' two names differ.
                If ldrFlow("FlowStatus") <> VFlow.Flow_Status.Return Then
                    lsImagepath = Config_Session.ImagePath & "/Icons/arrow.gif"

                    If lsSourcePostname <> ldrFlow("TargetName") Then
                        lsToolTip = "Send from " & lsSourcePostname & " (" & Trim(ldrFlow("SourceDesignationName")) & ")" & " to " & Trim(ldrFlow("TargetName")) & " (" & Trim(ldrFlow("TargetDesignationName")) & ")"
                    Else
                        lsToolTip = ""
                    End If

                ElseIf ldrFlow("FlowStatus") = VFlow.Flow_Status.Return Then
                    lsImagepath = Config_Session.ImagePath & "/Icons/arrowleft.gif"
                    If lsSourcePostname <> ldrFlow("TargetName") Then
                        lsToolTip = "Returned from " & lsSourcePostname & " to " & Trim(ldrFlow("TargetName")) & ""
                        lsToolTip = "Returned from " & lsSourcePostname & " (" & Trim(ldrFlow("SourceDesignationName")) & ")" & " to " & Trim(ldrFlow("TargetName")) & " (" & Trim(ldrFlow("TargetDesignationName")) & ")"
                    Else
                        lsToolTip = ""
                    End If
                End If

                lsTargetName = Trim(ldrFlow("TargetName"))

                ' A 25-character name becomes its first 20 characters plus "..". Encoding happens
                ' after truncation, so no HTML entity is split.
                If lsTargetName.Length > 20 Then
                    lsTargetName = lsTargetName.Substring(0, 20) + ".."
                End If
                lsTargetName = Server.HtmlEncode(lsTargetName)
                lsToolTip = Server.HtmlEncode(lsToolTip)


                ' liRow equals the row count only on the group's final row. The final row of the
                ' final group gets a green border and a check icon. The final row of any earlier
                ' group gets a stop icon. Every other row shows its direction arrow.
                If ((liRow = ldtFlow.Rows.Count) And (liRowCount = ldtGroup.Rows(0)("column1"))) Then
                    lsImageTag = "<img src='" + Config_Session.ImagePath() + "Icons/check.gif' alt='' class='ImageClass' align='right'/>"

                    lsColumnString = "<div class='portlet' style='border-color:Green; border-width:0.2em;' ><div title='" & lsToolTip & "' class='portlet-header'>" & lsImageTag & "<span style='text-align: left; width: 48%;'>" & lsTargetName & "</span>" & "<br /><div style='text-align: center;width:100%;'>" + lsTotalTime + "</div>" & "</div>" & "<div class='portlet-content'>" + "I/w:" & fnCommon.convertdate(lsInwardDate) & "<br />" & "O/w:" & IIf((ldtOutwardDate.Year <= 1900), "-", fnCommon.convertdate(ldrFlow("OutwardDate"))) & "</div></div>"
                ElseIf (liRow = ldtFlow.Rows.Count) Then

                    lsImageTag = "<img src='" + Config_Session.ImagePath() + "Icons/FlowStop.gif' alt='' class='ImageClass' align='right'/>"

                    lsColumnString = "<div class='portlet' style='border-width:0.2em;' ><div title='" & lsToolTip & "' class='portlet-header'>" & lsImageTag & "<span style='text-align: left; width: 48%;'>" & lsTargetName & "</span>" & "<br /><div style='text-align: center;width:100%;'>" + lsTotalTime + "</div>" & "</div>" & "<div class='portlet-content'>" + "I/w:" & fnCommon.convertdate(lsInwardDate) & "<br />" & "O/w: " & IIf((ldtOutwardDate.Year <= 1900), "-", fnCommon.convertdate(ldrFlow("OutwardDate"))) & "</div></div>"
                Else
                    lsOutwardDisplay = lsOutwardDate
                    ' A "-" placeholder is passed through unchanged rather than being sent to
                    ' convertdate.
                    If lsOutwardDate <> "-" Then lsOutwardDisplay = fnCommon.convertdate(lsOutwardDate)
                    lsImageTag = "<img src='" & lsImagepath & "' alt='' class='ImageClass' align='right' /> "
                    lsColumnString = "<div class='portlet'><div title='" & lsToolTip & "' class='portlet-header'>" & lsImageTag & "<span style='text-align: left; width: 48%;'>" & lsTargetName & "</span>" & "<br /><div style='text-align: center;width:100%;'>" + lsTotalTime + "</div>" & "</div>" & "<div class='portlet-content'>" + "I/w:" & fnCommon.convertdate(lsInwardDate) & "<br />" & "O/w:" & lsOutwardDisplay & "</div></div>"

                End If

                ' For a row with Stop status, the text before the first header div is the opening
                ' portlet tag without its closing bracket. That prefix is swapped for a
                ' red-bordered version, so the status border overrides the border chosen above.
                If ldrFlow("FlowStatus") = VFlow.Flow_Status.Stop Then
                    Dim liIndexOfDiv As Integer = lsColumnString.IndexOf("><div title='")
                    Dim strStopDiv As String = lsColumnString.Substring(0, liIndexOfDiv)
                    Dim strReplaceValue As String = strStopDiv.Replace(strStopDiv, "<div class='portlet' style='border-color:Red; border-width:0.2em;'")
                    lsColumnString = lsColumnString.Replace(strStopDiv, strReplaceValue)
                End If

                ' The box is appended to the column selected by the round-robin counter.
                If liColumnNo = 1 Then
                    lsColumn1 = lsColumn1 + lsColumnString
                ElseIf liColumnNo = 2 Then
                    lsColumn2 = lsColumn2 + lsColumnString
                ElseIf liColumnNo = 3 Then
                    lsColumn3 = lsColumn3 + lsColumnString
                ElseIf liColumnNo = 4 Then
                    lsColumn4 = lsColumn4 + lsColumnString
                End If
                liRow = liRow + 1
                liColumnNo = liColumnNo + 1
                ' After the fourth row in a cycle, the column resets to 1 and the cycle counter
                ' restarts.
                If liMaxColumns = liForEach Then
                    liColumnNo = 1
                    liForEach = 0
                End If
                ' This block is rebuilt on every row, so only the version built after the group's
                ' last row is used. The id divSubmissionN pairs with the header link SubmissionN
                ' for the same group, and the block starts hidden with display:none.
                lsDivs = "<div id='divSubmission" & liRowCount & "' style='width:800px;display:none;'>" & _
                        "<div class='column' style=""left:1%;"" >" & lsColumn1 & "</div>" & _
                       "<div class='column' style=""left:25%;"">" & lsColumn2 & "</div>" & _
                       "<div class='column' style=""left:50%;"">" & lsColumn3 & "</div>" & _
                       "<div class='column' style=""left:74%;"">" & lsColumn4 & "</div>" & _
                       "</div>"
            Next

            ' Each group adds a header table with its number, the time text and a "Show" link,
            ' followed by that group's column block.
            litHTML.Text = litHTML.Text & "<div class='showHide' style='width: 95%; text-align: center;'><table style='width: 95%;'><tr><td style='width: 40%;color:Blue;'>Submission" & liRowCount & "<br/>" & "</td><td style='width: 40%;color:Blue; '>Time Taken: " & lsTotalFlowTimeForSingleUser & " </td><td align='right'><a id='Submission" & liRowCount & "' style='text-align: right;  color: Blue; cursor: hand;'>Show</a><br/></td> </tr></table> </div><br />" & lsDivs


        Next
    End Sub
End Class
