' Stand-in for Telerik RadControls' calendar (Telerik.WebControls.RadCalendar).
' Renders the shown month as a grid of day links with links to the previous and next month.
' Clicking a day posts back, sets SelectedDate and raises SelectionChanged; the shown month and
' the selected date are kept in view state.
Imports System.Globalization
Imports Telerik.WebControls.Base.Calendar.Events

Namespace Telerik.WebControls

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadCalendar
        Inherits WebControl
        Implements IPostBackEventHandler

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Table)
        End Sub

        ''' <summary>Raised when a day is clicked.</summary>
        Public Event SelectionChanged(ByVal sender As Object, ByVal e As SelectedDatesEventArgs)

        Public Property SelectedDate() As Date
            Get
                Dim o As Object = ViewState("SelectedDate")
                Return If(o Is Nothing, Date.MinValue, CDate(o))
            End Get
            Set(ByVal value As Date)
                ViewState("SelectedDate") = value
            End Set
        End Property

        ''' <summary>First day of the month on show: the selected date's month, else this month.</summary>
        Private Property ShownMonth() As Date
            Get
                Dim o As Object = ViewState("ShownMonth")
                If o IsNot Nothing Then Return CDate(o)
                Dim d As Date = If(SelectedDate = Date.MinValue, Date.Today, SelectedDate)
                Return New Date(d.Year, d.Month, 1)
            End Get
            Set(ByVal value As Date)
                ViewState("ShownMonth") = value
            End Set
        End Property

        ''' <summary>
        ''' Here each click on a day posts back and raises SelectionChanged, whereas Telerik's
        ''' RadCalendar selects dates in the browser and posts back only when AutoPostBack is set.
        ''' </summary>
        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            If eventArgument Is Nothing OrElse eventArgument.Length < 2 Then Return
            Dim d As Date
            Select Case eventArgument.Substring(0, 2)
                Case "d:"
                    If Date.TryParseExact(eventArgument.Substring(2), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                        SelectedDate = d
                        ShownMonth = New Date(d.Year, d.Month, 1)
                        RaiseEvent SelectionChanged(Me, New SelectedDatesEventArgs())
                    End If
                Case "m:"
                    If Date.TryParseExact(eventArgument.Substring(2), "yyyyMM", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                        ShownMonth = d
                    End If
            End Select
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            Page.ClientScript.GetPostBackEventReference(Me, "")
        End Sub

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            writer.AddAttribute(HtmlTextWriterAttribute.Cellpadding, "2")
            writer.AddStyleAttribute("border-collapse", "collapse")
        End Sub

        Private Sub RenderLink(ByVal writer As HtmlTextWriter, ByVal argument As String, ByVal text As String)
            writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, argument))
            writer.RenderBeginTag(HtmlTextWriterTag.A)
            writer.WriteEncodedText(text)
            writer.RenderEndTag()
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            Dim month As Date = ShownMonth
            Dim culture As CultureInfo = CultureInfo.CurrentCulture

            ' Title row: previous month, month name, next month.
            writer.RenderBeginTag(HtmlTextWriterTag.Tr)
            writer.RenderBeginTag(HtmlTextWriterTag.Td)
            RenderLink(writer, "m:" & month.AddMonths(-1).ToString("yyyyMM", CultureInfo.InvariantCulture), "<")
            writer.RenderEndTag()
            writer.AddAttribute(HtmlTextWriterAttribute.Colspan, "5")
            writer.AddStyleAttribute("text-align", "center")
            writer.AddStyleAttribute("font-weight", "bold")
            writer.RenderBeginTag(HtmlTextWriterTag.Td)
            writer.WriteEncodedText(month.ToString("MMMM yyyy", culture))
            writer.RenderEndTag()
            writer.AddStyleAttribute("text-align", "right")
            writer.RenderBeginTag(HtmlTextWriterTag.Td)
            RenderLink(writer, "m:" & month.AddMonths(1).ToString("yyyyMM", CultureInfo.InvariantCulture), ">")
            writer.RenderEndTag()
            writer.RenderEndTag()

            ' Day names, starting with the culture's first day of the week.
            Dim first As Integer = CInt(culture.DateTimeFormat.FirstDayOfWeek)
            writer.RenderBeginTag(HtmlTextWriterTag.Tr)
            For i As Integer = 0 To 6
                writer.RenderBeginTag(HtmlTextWriterTag.Th)
                writer.WriteEncodedText(culture.DateTimeFormat.AbbreviatedDayNames((first + i) Mod 7))
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()

            ' Six weeks from the week holding the 1st.
            Dim day As Date = month.AddDays(-((CInt(month.DayOfWeek) - first + 7) Mod 7))
            For w As Integer = 0 To 5
                writer.RenderBeginTag(HtmlTextWriterTag.Tr)
                For i As Integer = 0 To 6
                    writer.AddStyleAttribute("text-align", "right")
                    If day = SelectedDate Then writer.AddStyleAttribute("background-color", "#c8d8f0")
                    If day.Month <> month.Month Then writer.AddStyleAttribute("opacity", "0.5")
                    writer.RenderBeginTag(HtmlTextWriterTag.Td)
                    RenderLink(writer, "d:" & day.ToString("yyyyMMdd", CultureInfo.InvariantCulture), CStr(day.Day))
                    writer.RenderEndTag()
                    day = day.AddDays(1)
                Next
                writer.RenderEndTag()
            Next
        End Sub

    End Class

End Namespace
