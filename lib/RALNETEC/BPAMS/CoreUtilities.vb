Namespace RALNETEC.BPAMS
    ''' <summary>Settings of the shared utilities.</summary>
    Public Class CoreUtilities

        ''' <summary>The exception/redirect settings of the payment pages.</summary>
        Public Class Utility_ExceptionManagement

            ''' <summary>The folder URL of the client's own payment pages (appSettings "ConfigPath"); "" when the common pages are used.</summary>
            Public Shared ReadOnly Property ConfigPath As String
                Get
                    Return If(System.Configuration.ConfigurationManager.AppSettings("ConfigPath"), "")
                End Get
            End Property
        End Class
    End Class
End Namespace
