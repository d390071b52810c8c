' Stand-in for Telerik RadControls' AJAX controls (Telerik.WebControls.RadAjaxManager,
' RadAjaxUtils.RadAJAXControl, AjaxRequestEventArgs, RadAjaxPanel, AjaxLoadingPanel).
' An "AJAX request" here is an ordinary postback to the manager: the page's scripts call
' <manager ClientID>.AjaxRequest(argument), which runs __doPostBack(<manager UniqueID>, argument),
' and the manager raises AjaxRequest on the server. The scripts queued with ResponseScripts and
' Alert run when the answering page loads.
Imports System.ComponentModel

Namespace Telerik.WebControls

    Public Class RadAjaxUtils

        ''' <summary>What every AJAX control of the library shares: the scripts to run in the
        ''' browser when the answer arrives.</summary>
        Public MustInherit Class RadAJAXControl
            Inherits WebControl

            Private ReadOnly _responseScripts As New List(Of String)

            ''' <summary>Script statements run, in order, once the page that answers this request
            ''' has loaded.</summary>
            <Browsable(False)>
            Public ReadOnly Property ResponseScripts() As List(Of String)
                Get
                    Return _responseScripts
                End Get
            End Property

            ''' <summary>Shows a message box with the text when the answering page loads.</summary>
            Public Sub Alert(ByVal text As String)
                _responseScripts.Add("alert(" & JsQuote(text) & ");")
            End Sub

            ''' <summary>Writes the queued scripts as start-up scripts of the page.</summary>
            Protected Sub RegisterResponseScripts()
                If Page Is Nothing Then Return
                For i As Integer = 0 To _responseScripts.Count - 1
                    Page.ClientScript.RegisterStartupScript(GetType(RadAJAXControl), UniqueID & "$script" & i, _responseScripts(i), True)
                Next
            End Sub

        End Class

    End Class

    Public Class AjaxRequestEventArgs
        Inherits EventArgs

        Private ReadOnly _argument As String

        Public Sub New(ByVal argument As String)
            _argument = argument
        End Sub

        ''' <summary>The argument the page's script passed to AjaxRequest.</summary>
        Public ReadOnly Property Argument() As String
            Get
                Return _argument
            End Get
        End Property

    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadAjaxManager
        Inherits RadAjaxUtils.RadAJAXControl
        Implements IPostBackEventHandler

        ''' <summary>Raised when the page's script calls AjaxRequest(argument) on the manager's client
        ''' object.</summary>
        Public Event AjaxRequest(ByVal sender As Object, ByVal e As AjaxRequestEventArgs)

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            RaiseEvent AjaxRequest(Me, New AjaxRequestEventArgs(eventArgument))
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            ' Makes the page carry __doPostBack, which the client object calls.
            Page.ClientScript.GetPostBackEventReference(Me, "")
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<script type=""text/javascript"">" & vbLf)
            writer.Write("window[" & JsQuote(ClientID) & "] = { AjaxRequest: function (a) { __doPostBack(" &
                         JsQuote(UniqueID) & ", a); } };" & vbLf)
            writer.Write("</script>")
            RegisterResponseScripts()
        End Sub

    End Class

    ''' <summary>A block of the page whose contents are sent back with the form; renders as a div
    ''' holding its child controls.</summary>
    <ParseChildren(False), PersistChildren(True)>
    Public Class RadAjaxPanel
        Inherits WebControl

        Protected Overrides ReadOnly Property TagKey() As HtmlTextWriterTag
            Get
                Return HtmlTextWriterTag.Div
            End Get
        End Property

    End Class

    ''' <summary>What the page shows while a request is under way. A request here is a full
    ''' postback, so the contents stay in a hidden div.</summary>
    <ParseChildren(False), PersistChildren(True)>
    Public Class AjaxLoadingPanel
        Inherits WebControl

        Protected Overrides ReadOnly Property TagKey() As HtmlTextWriterTag
            Get
                Return HtmlTextWriterTag.Div
            End Get
        End Property

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none")
        End Sub

    End Class

End Namespace
