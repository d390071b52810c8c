' Stand-in for Telerik RadControls' Telerik.WebControls.Base.Calendar.Events.SelectedDatesEventArgs:
' the arguments of RadCalendar.SelectionChanged (the page reads the calendar's SelectedDate).

Namespace Telerik.WebControls.Base.Calendar.Events

    Public Class SelectedDatesEventArgs
        Inherits EventArgs
    End Class

End Namespace
