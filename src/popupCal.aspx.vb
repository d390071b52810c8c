' Shows a calendar popup. Picking a date hands the page and the selected date to
' fnCommon.CloseWindow.
Imports seConfigBPAMS

Public Class calendar
    Inherits System.Web.UI.Page
    Protected WithEvents frmCalender As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents RadCalendar1 As Telerik.WebControls.RadCalendar

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here 


    End Sub

    ''' <summary>
    ''' Runs on the server after a selection; only the single SelectedDate value is used.
    ''' </summary>
    Private Sub RadCalendar1_SelectionChanged(ByVal sender As Object, ByVal e As Telerik.WebControls.Base.Calendar.Events.SelectedDatesEventArgs) Handles RadCalendar1.SelectionChanged


        Dim objCommon As New fnCommon

        objCommon.CloseWindow(Page, RadCalendar1.SelectedDate)

    End Sub
End Class
