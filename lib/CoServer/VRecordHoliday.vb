Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>The holidays of an organisation (VRecordHoliday table: HolidayID, OrgID, HolidayDate, Description).</summary>
    Public Class VRecordHoliday
        Implements IDisposable

        ''' <summary>
        ''' The holidays (HolidayID, HolidayDate, Description) of an organisation: of that ID, from
        ''' and to a date (inclusive) and of a year (Year) when given, sorted by sOrderBy. The
        ''' callers' arguments p5 to p10 and p13 select nothing here.
        ''' </summary>
        Public Function GetHoliday(ByVal OrgId As Object, Optional ByVal HolidayID As Object = Nothing, Optional ByVal FromDate As Object = Nothing,
                                   Optional ByVal ToDate As Object = Nothing, Optional ByVal p5 As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                                   Optional ByVal p7 As Object = Nothing, Optional ByVal p8 As Object = Nothing, Optional ByVal p9 As Object = Nothing,
                                   Optional ByVal p10 As Object = Nothing, Optional ByVal sOrderBy As String = "HolidayDate", Optional ByVal bAsc As Boolean = True,
                                   Optional ByVal p13 As Object = Nothing, Optional ByVal Year As Object = Nothing) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT HolidayID, HolidayDate, Description, OrgID FROM VRecordHoliday WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(HolidayID) Then AddFilter(sSql, oValues, "HolidayID = @v", Num(HolidayID))
            If SqlDate(FromDate) IsNot Nothing Then AddFilter(sSql, oValues, "date(HolidayDate) >= @v", SqlDate(FromDate))
            If SqlDate(ToDate) IsNot Nothing Then AddFilter(sSql, oValues, "date(HolidayDate) <= @v", SqlDate(ToDate))
            If Given(Year) AndAlso Num(Year) > 0 Then AddFilter(sSql, oValues, "strftime('%Y', HolidayDate) = @v", CInt(Num(Year)).ToString("0000"))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "HolidayDate", "HolidayDate", "Description", "HolidayID"), oValues.ToArray())
        End Function

        ''' <summary>The date iDays working days after dtFrom: Sundays and the holidays of the session's organisation (else of any) are skipped.</summary>
        Public Function GetNextWorkingDay(ByVal dtFrom As Date, ByVal iDays As Integer) As Date
            Dim oOrgId As Object = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.OrgID)
            Dim oHolidays As New HashSet(Of Date)
            For Each dr As DataRow In GetHoliday(oOrgId, , dtFrom, dtFrom.AddDays(iDays * 3 + 31)).Rows
                oHolidays.Add(CDate(dr("HolidayDate")).Date)
            Next
            Dim dtDay As Date = dtFrom.Date
            Dim iLeft As Integer = iDays
            While iLeft > 0
                dtDay = dtDay.AddDays(1)
                If dtDay.DayOfWeek <> DayOfWeek.Sunday AndAlso Not oHolidays.Contains(dtDay) Then iLeft -= 1
            End While
            Return dtDay
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
