' Stand-in for DataDynamics.ActiveReports.Web.WebViewer (the control that shows a report on a page):
' renders its report's document as an HTML table.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace DataDynamics.ActiveReports.Web
    Public Class WebViewer
        Inherits WebControl

        Private moReport As Global.DataDynamics.ActiveReports.ActiveReport

        Public Property Report() As Global.DataDynamics.ActiveReports.ActiveReport
            Get
                Return moReport
            End Get
            Set(ByVal value As Global.DataDynamics.ActiveReports.ActiveReport)
                moReport = value
            End Set
        End Property

        Protected Overrides ReadOnly Property TagKey() As HtmlTextWriterTag
            Get
                Return HtmlTextWriterTag.Div
            End Get
        End Property

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            If moReport Is Nothing Then Exit Sub
            writer.Write(moReport.Document.ToHtmlTable(True, 0, 0))
        End Sub
    End Class
End Namespace
