' Stand-in for DataDynamics.ActiveReports.TextBox (a text box placed on a report section): holds the text
' the report prints.
Namespace DataDynamics.ActiveReports
    Public Class TextBox
        Private msText As String = ""

        Public Property Text() As String
            Get
                Return msText
            End Get
            Set(ByVal value As String)
                msText = value
            End Set
        End Property
    End Class
End Namespace
