' Stand-in for DataDynamics.ActiveReports.ActiveReport (a report): owns the document its run produces.
Namespace DataDynamics.ActiveReports
    Public Class ActiveReport
        Private ReadOnly moDocument As New Global.DataDynamics.ActiveReports.Document.Document

        Public ReadOnly Property Document() As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return moDocument
            End Get
        End Property
    End Class
End Namespace
