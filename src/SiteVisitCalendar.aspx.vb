' Shows a one-year calendar in a FarPoint Spread control with one sheet per month, marking
' holidays of the session's company and due dates of site-visit action items for the session's
' user. GetCalendar lays out a month as week rows of column pairs: the even column holds the day
' number and the odd column carries the date as an M/dd/yyyy Tag. FillHolidays and fillActionItem
' search those Tags to place their labels and links. Page_Load fills the year list and builds the
' current month on first load, and the sheet-change and year-change handlers rebuild the active
' month for the selected year and then mark it again. Sheet state is kept in Session between
' requests.
Imports FarPoint.Web.Spread
Partial Class SiteVisitCalendar 
    Inherits System.Web.UI.Page
    Dim sdates As String
    ''' <summary>
    ''' Read from the query string and converted to Integer on each access; fillActionItem uses 1, 2
    ''' or 3 to choose which site-visit action items to show, and passes the value on in the
    ''' schedule links.
    ''' </summary>
    Public ReadOnly Property ival() As Integer
        Get
            Return Request.QueryString("ival")
        End Get
    End Property
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Me.Page)
        If Not Page.IsPostBack Then
            Dim vholi As New CoServer.VRecordHoliday
            ' This local string shadows the ival property inside this block. It holds how many
            ' years before and after the current one the year list offers, and it converts to
            ' Integer when passed to getYears.
            Dim ival As String = seConfigBPAMS.Config_Session.GetConfigAPPValue("YearsOfHoliday")
            getYears(ival)
            ' January is built first; another active month is built below.
            GetCalendar(CalenderSheet, "1/1/" & cboYear.SelectedValue, "1/31/" & cboYear.SelectedValue)
            ' Sheets are indexed by month minus one, the same mapping GetCalendar uses, so this
            ' selects the current month's sheet.
            CalenderSheet.ActiveSheetViewIndex = Today.Month - 1
            'Fill holiday
            vholi.GetHoliday(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.COMPANY_ID), , , , , , , , , , "HolidayDate", True)
            vholi = Nothing
            ' Any other month is built through the sheet-change handler.
            If CalenderSheet.ActiveSheetViewIndex > 0 Then
                CalenderSheet_ActiveSheetChanged(sender, e)
            End If
        End If
        ' These run on every request, including postbacks, against whichever sheet is active. On a
        ' postback the event handlers below run after this and mark the rebuilt month again.
        fillActionItem()
        FillHolidays()

    End Sub

    ''' <summary>
    ''' Marks holidays of the session's company for the selected year, on the active sheet only.
    ''' Each holiday row is compared against every odd-column date Tag, and a match gets the
    ''' holiday's Description as its text. Holidays outside the active month find no matching Tag.
    ''' </summary>
    Private Sub FillHolidays()
        Dim oCommon As New fnCommon
        Dim vHoliday As New CoServer.VRecordHoliday
        Dim tbHoliday As DataTable
        tbHoliday = vHoliday.GetHoliday(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.COMPANY_ID), , , , , , , , , , "HolidayDate", True, "", cboYear.SelectedValue)
        For i As Integer = 0 To tbHoliday.Rows.Count - 1
            For r As Integer = 0 To CalenderSheet.ActiveSheetView.Rows.Count - 1
                ' Only odd columns are checked because they carry the date Tags; the even column
                ' to their left holds the day number.
                For c As Integer = 1 To CalenderSheet.ActiveSheetView.Columns.Count - 1 Step 2
                    ' Must produce the same string as the Tag written in GetCalendar, or no
                    ' holiday matches. Both use M/dd/yyyy, so the 5th of March becomes 3/05
                    ' followed by the year.
                    Dim dt As String = Format(tbHoliday.Rows(i).Item("HolidayDate"), "M/dd/yyyy")
                    If CalenderSheet.ActiveSheetView.Cells(r, c).Tag = dt Then
                        Dim ocell As New LabelCellType
                        ocell.CssClass = "error"

                        CalenderSheet.ActiveSheetView.Cells(r, c).Text = tbHoliday.Rows(i).Item("Description")
                        CalenderSheet.ActiveSheetView.Cells(r, c).CellType = ocell
                        ' One label instance styles both the day number and the description cell,
                        ' so the whole day pair shows the error class.
                        CalenderSheet.ActiveSheetView.Cells(r, c - 1).CellType = ocell
                    End If

                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Fills the month sheets by walking one day at a time from StartDt to EndDt; callers pass
    ''' M/d/yyyy strings that convert to Date under the current culture. Each date goes to row c
    ''' (its week) and to the column pair for its weekday: Sunday uses columns 0 and 1, Saturday
    ''' uses 12 and 13. A Wednesday has Weekday 4, so its day number goes to column 6 and its Tag to
    ''' column 7. Any exception ends the walk and is discarded, leaving the cells already written.
    ''' </summary>
    Public Sub GetCalendar(ByRef Spread As FpSpread, ByVal StartDt As Date, ByVal EndDt As Date)
        Dim t As DateTime
        Dim i, c, n, m As Integer
        n = 1
        Dim oCell As New DateTimeCellType
        Dim oblank As LabelCellType
        Dim holiday As DataTable
        Dim vholiday As New CoServer.VRecordHoliday
        holiday = New DataTable
        'Getting all holidays
        Try
            holiday = vholiday.GetHoliday(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.COMPANY_ID), , StartDt.ToString, EndDt.ToString, , , , , , , "HolidayDate", True)
            ' Starting one day early lets the loop add n (always 1) before using t, so the first
            ' pass lands on StartDt.
            t = DateAdd(DateInterval.Day, -1, StartDt)
            Do While True
                Dim oLink As New HyperLinkCellType
                t = DateAdd(DateInterval.Day, n, t)
                ' The target sheet is picked by the date's month, not by the active sheet. It is
                ' fetched before the end check, and the day after EndDt still falls in months 1 to
                ' 12.
                Dim xp As SheetView = Spread.Sheets(t.Month - 1)
                If t > EndDt Then Exit Do
                ' c is the week row and starts at 0 on each call; m starts at 0, so the first day
                ' always enters this block.
                If Month(t) <> m Then
                    If Month(t) <> 1 Then c = 0
                    m = Month(t)
                End If
                ' Setting RowCount to c + 1 on every day keeps the sheet exactly as tall as the
                ' weeks written so far. A 31-day month starting on a Saturday ends with six rows:
                ' one for the 1st, four full weeks, and two days in the last row.
                xp.RowCount = c + 1
                If Weekday(t, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) <> 1 Then
                    xp.Cells(c, (Weekday(t, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) - 1) * 2).Text = t.ToString("dd")
                Else
                    xp.Cells(c, (Weekday(t, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) - 1) * 2).Text = t.ToString("dd")
                End If
                ' The odd column of the pair carries the date as its Tag, which the fill methods
                ' match against.
                xp.Cells(c, (Weekday(t, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) - 1) * 2 + 1).Tag = t.ToString("M/dd/yyyy")

                ' On the first day of the range, the pairs before its weekday become empty labels.
                ' For a Wednesday the bound is (4 - 1) * 2 = 6, and i takes the values 1, 3 and 5,
                ' which clears columns 0 to 5 (Sunday to Tuesday).
                If c = 0 And t = StartDt Then
                    'Setting for empty cell without day
                    For i = 1 To (Weekday(t, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) - 1) * 2
                        oblank = New LabelCellType
                        xp.Cells(c, (i - 1)).CellType = oblank
                        xp.Cells(c, (i - 1)).Text = ""
                        xp.Cells(c, i).Text = ""
                        ' Together with the For step this advances i by 2, so each pass clears one
                        ' day pair: columns i - 1 and i.
                        i += 1
                    Next
                End If
                ' Saturday (Weekday 7 with Sunday as the first day) closes the week, so the next
                ' day starts a new row.
                If Weekday(t, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) = 7 Then
                    c += 1
                End If
            Loop
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Commits pending edits in the Spread to its sheet data before leaving for Holiday.aspx.
    ''' Response.Redirect ends the current response, so the save must come first.
    ''' </summary>
    Public Sub AddHoliday(ByVal sender As Object, ByVal e As System.EventArgs)
        CalenderSheet.SaveChanges()
        Response.Redirect("Holiday.aspx?Str=" & sdates)
    End Sub
   
    ''' <summary>
    ''' Fills cboYear with 2 * num + 1 years centred on the current year and selects the current
    ''' one. With num = 2 the loop runs from the current year plus 2 down to the current year minus
    ''' 2.
    ''' </summary>
    Public Sub getYears(ByVal num As Integer)
        'Gets all the year 
        'It shows total years by adding of number of holidays list year from config to current year 
        For I As Integer = DateTime.Now.Year + num To DateTime.Now.Year - num Step -1
            Dim Y As Integer = 0
            ' Y is reset to 0 on each pass, so every year is inserted at the top. Because the loop
            ' walks downward from the latest year, the list ends up in ascending order.
            cboYear.Items.Insert(Y, I.ToString)
            Y += 1
        Next
        ' The current year is in the list whenever num is zero or more, so this selection can be
        ' made.
        cboYear.SelectedValue = DateTime.Now.Year

    End Sub

    ''' <summary>
    ''' Keeps each month sheet's view state in Session under "fpsCalender" plus the sheet name.
    ''' Sheet names must differ, or sheets would overwrite each other's state. Session is per user
    ''' session, so every open copy of this page in that session shares these entries.
    ''' </summary>
    Private Sub CalenderSheet_SaveOrLoadSheetState(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SheetViewStateEventArgs) Handles CalenderSheet.SaveOrLoadSheetState
        If e.IsSave Then
            Session("fpsCalender" & e.SheetView.SheetName) = e.SheetView.SaveViewState()
        Else
            e.SheetView.LoadViewState(Session("fpsCalender" & e.SheetView.SheetName))
        End If
        ' Tells the control the state was handled here, so its default saving and loading is
        ' skipped.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the newly active month for the selected year, then marks action items and holidays
    ''' on it again. Each case passes that month's first and last day. An index above 11 builds
    ''' nothing but still runs the two fill steps.
    ''' </summary>
    Private Sub CalenderSheet_ActiveSheetChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalenderSheet.ActiveSheetChanged
        'this calls according to month for calender navigation 
        Dim Todate As String
        Dim Fromdate As String
        Dim iDay As Integer
        Select Case CalenderSheet.ActiveSheetViewIndex
            Case 0
                Fromdate = "1/1/" & cboYear.SelectedValue
                Todate = "1/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 1

                Fromdate = "2/1/" & cboYear.SelectedValue
                ' February's last day depends on the selected year: in a leap year the range ends
                ' on the 29th instead of the 28th.
                If System.DateTime.IsLeapYear(CInt(cboYear.SelectedValue)) = False Then
                    Todate = "2/28/" & cboYear.SelectedValue
                    GetCalendar(CalenderSheet, Fromdate, Todate)
                Else
                    Todate = "2/29/" & cboYear.SelectedValue
                    GetCalendar(CalenderSheet, Fromdate, Todate)
                End If
            Case 2

                Fromdate = "3/1/" & cboYear.SelectedValue
                Todate = "3/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 3

                Fromdate = "4/1/" & cboYear.SelectedValue
                Todate = "4/30/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 4

                Fromdate = "5/1/" & cboYear.SelectedValue
                Todate = "5/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 5
                Fromdate = "6/1/" & cboYear.SelectedValue
                Todate = "6/30/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 6
                Fromdate = "7/1/" & cboYear.SelectedValue
                Todate = "7/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 7

                Fromdate = "8/1/" & cboYear.SelectedValue
                Todate = "8/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 8

                Fromdate = "9/1/" & cboYear.SelectedValue
                Todate = "9/30/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 9

                Fromdate = "10/1/" & cboYear.SelectedValue
                Todate = "10/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 10

                Fromdate = "11/1/" & cboYear.SelectedValue
                Todate = "11/30/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 11
                Fromdate = "12/1/" & cboYear.SelectedValue
                Todate = "12/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
        End Select
        ' Action items are marked before holidays here, so a holiday on a due date replaces the
        ' Show Schedule link with its description.
        fillActionItem()
        FillHolidays()
    End Sub

    ''' <summary>
    ''' Rebuilds the active month for the newly selected year, using the same date ranges as the
    ''' sheet-change handler.
    ''' </summary>
    Private Sub cboYear_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboYear.SelectedIndexChanged
        'this calls according to year on year selection changed
        Dim Todate As String
        Dim Fromdate As String
        Dim iDay As Integer
        Select Case CalenderSheet.ActiveSheetViewIndex
            Case 0

                Fromdate = "1/1/" & cboYear.SelectedValue
                Todate = "1/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)

            Case 1

                Fromdate = "2/1/" & cboYear.SelectedValue
                If System.DateTime.IsLeapYear(CInt(cboYear.SelectedValue)) = False Then
                    Todate = "2/28/" & cboYear.SelectedValue
                    GetCalendar(CalenderSheet, Fromdate, Todate)
                Else
                    Todate = "2/29/" & cboYear.SelectedValue
                    GetCalendar(CalenderSheet, Fromdate, Todate)
                End If
            Case 2

                Fromdate = "3/1/" & cboYear.SelectedValue
                Todate = "3/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 3
                Fromdate = "4/1/" & cboYear.SelectedValue
                Todate = "4/30/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)

            Case 4

                Fromdate = "5/1/" & cboYear.SelectedValue
                Todate = "5/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)

            Case 5

                Fromdate = "6/1/" & cboYear.SelectedValue
                Todate = "6/30/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)

            Case 6

                Fromdate = "7/1/" & cboYear.SelectedValue
                Todate = "7/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)

            Case 7
                Fromdate = "8/1/" & cboYear.SelectedValue
                Todate = "8/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)

            Case 8

                Fromdate = "9/1/" & cboYear.SelectedValue
                Todate = "9/30/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 9

                Fromdate = "10/1/" & cboYear.SelectedValue
                Todate = "10/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 10

                Fromdate = "11/1/" & cboYear.SelectedValue
                Todate = "11/30/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
            Case 11
                Fromdate = "12/1/" & cboYear.SelectedValue
                Todate = "12/31/" & cboYear.SelectedValue
                GetCalendar(CalenderSheet, Fromdate, Todate)
        End Select
        ' The order is the reverse of the sheet-change handler: holidays first, then action items.
        ' A due date that is also a holiday therefore ends up showing the Show Schedule link.
        FillHolidays()
        fillActionItem()
    End Sub

    ''' <summary>
    ''' Marks due dates of site-visit action items on the active sheet with a Show Schedule link.
    ''' Each due row's DueDate is formatted as M/dd/yyyy to match the Tags written by GetCalendar,
    ''' and every matching odd-column cell gets the link.
    ''' </summary>
    Private Sub fillActionItem()
        'this fills the calendar with the action item due.
        Dim oActionItem As New CSMsgFLow.VMsgActionItem
        Dim DueDate As DataTable
        DueDate = New DataTable
        Dim cell As New TextCellType
        cell.AllowWrap = True
        ' Each value selects one action item type for the session's user: 1 deferred, 2 within due
        ' and 3 overdue site visits. Any other value leaves DueDate empty, so nothing is marked.
        If ival = 1 Then
            DueDate = CSMsgFLow.VMsgActionItem.B_GetMessageActionItem(CSMsgFLow.enmActionItemCategory.Span, CSMsgFLow.enmSpanActionItemType.Span_Site_Visit_Deferred, , , CInt(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AZURE_USER_ID)), , , , , , , , , , , , , , , , 1)
        ElseIf ival = 2 Then
            DueDate = CSMsgFLow.VMsgActionItem.B_GetMessageActionItem(CSMsgFLow.enmActionItemCategory.Span, CSMsgFLow.enmSpanActionItemType.Span_Site_Visit_Within_Due, , , CInt(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AZURE_USER_ID)), , , , , , , , , , , , , , , , 1)
        ElseIf ival = 3 Then
            DueDate = CSMsgFLow.VMsgActionItem.B_GetMessageActionItem(CSMsgFLow.enmActionItemCategory.Span, CSMsgFLow.enmSpanActionItemType.Span_Site_Visit_Overdue, , , CInt(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AZURE_USER_ID)), , , , , , , , , , , , , , , , 1)
        End If
        For i As Integer = 0 To DueDate.Rows.Count - 1
            For r As Integer = 0 To CalenderSheet.ActiveSheetView.Rows.Count - 1
                For c As Integer = 1 To CalenderSheet.ActiveSheetView.Columns.Count - 1 Step 2
                    Dim dDate As Date = DueDate.Rows(i).Item("DueDate")
                    Dim Date1 As String = dDate.ToString("M/dd/yyyy")
                    If CalenderSheet.ActiveSheetView.Cells(r, c).Tag = Date1 Then

                        CalenderSheet.ActiveSheetView.Cells(r, c).Text = "Show Schedule"
                        ' The link carries the cell's date Tag and the current ival to
                        ' ScheduleList.aspx and opens in the same window.
                        CalenderSheet.ActiveSheetView.Cells(r, c).CellType = New FarPoint.Web.Spread.HyperLinkCellType("ScheduleList.aspx?sDate=" & CalenderSheet.ActiveSheetView.Cells(r, c).Tag & "&ival=" & ival, "", "_self")
                        CalenderSheet.ActiveSheetView.Cells(r, c).Locked = False
                    End If

                Next
            Next
        Next
    End Sub
End Class
