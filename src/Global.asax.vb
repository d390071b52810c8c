Imports System.Web.SessionState
Imports seConfigBPAMS

Public Class Global_asax
    Inherits System.Web.HttpApplication

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started
    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is started
        Session.Timeout = 20
        ' Timeout is counted in minutes.
        Config_Session.Initialize(Config_Session.enAppType.BPAMS)
    End Sub

    ''' <summary>
    ''' Runs per request because culture is held per thread and pooled threads are reused, so each
    ''' request resets it.
    ''' </summary>
    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires at the beginning of each request
        Dim objEnglishUSFormat As System.Globalization.CultureInfo = DirectCast(System.Threading.Thread.CurrentThread.CurrentCulture.Clone, System.Globalization.CultureInfo)
        objEnglishUSFormat.DateTimeFormat.ShortDatePattern = "MM/dd/yyyy" 'Setting Date Format
        objEnglishUSFormat.DateTimeFormat.DateSeparator = "/"     'Setting Date separator
        ' The clone leaves a possibly read-only current culture untouched; only short dates and
        ' the separator change, and the UI culture stays as it was.
        System.Threading.Thread.CurrentThread.CurrentCulture = objEnglishUSFormat
    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires upon attempting to authenticate the use
    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when an error occurs
    End Sub

    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session ends
    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application ends
    End Sub

End Class
