' Stand-in for Telerik RadControls' HTML editor (Telerik.WebControls.RadEditor, EditorToolbarMode).
' The content (Html) is edited as source in a <textarea> whose posted value comes back as Html;
' Text is that content without its tags. The editor's other settings are kept in view state for the
' page but do not change what is drawn.
Imports System.Collections.Specialized
Imports System.Text.RegularExpressions

Namespace Telerik.WebControls

    Public Enum EditorToolbarMode
        [Default] = 0
        ShortToolBar = 1
    End Enum

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadEditor
        Inherits WebControl
        Implements IPostBackDataHandler

        ''' <summary>
        ''' The font names are neither drawn nor kept in view state, so the list starts empty on
        ''' every request; the library's editor offers these names in its font list.
        ''' </summary>
        Private ReadOnly _fontNames As New List(Of String)

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Textarea)
        End Sub

        ''' <summary>The content as HTML.</summary>
        Public Property Html() As String
            Get
                Dim o As Object = ViewState("Html")
                Return If(o Is Nothing, "", CStr(o))
            End Get
            Set(ByVal value As String)
                ViewState("Html") = value
            End Set
        End Property

        ''' <summary>The content as plain text: tags dropped, line breaks kept, entities decoded.</summary>
        Public ReadOnly Property Text() As String
            Get
                Dim s As String = Regex.Replace(Html, "<\s*br\s*/?\s*>|</\s*(p|div|li|tr)\s*>", vbCrLf, RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "<[^>]*>", "")
                Return HttpUtility.HtmlDecode(s)
            End Get
        End Property

        ''' <summary>The fonts offered to the writer.</summary>
        Public ReadOnly Property FontNames() As List(Of String)
            Get
                Return _fontNames
            End Get
        End Property

        Public Property ToolbarMode() As EditorToolbarMode
            Get
                Dim o As Object = ViewState("ToolbarMode")
                Return If(o Is Nothing, EditorToolbarMode.Default, CType(o, EditorToolbarMode))
            End Get
            Set(ByVal value As EditorToolbarMode)
                ViewState("ToolbarMode") = value
            End Set
        End Property

        ''' <summary>
        ''' This is only stored here; the library's editor builds its toolbars from the named tools
        ''' file.
        ''' </summary>
        Public Property ToolsFile() As String
            Get
                Return GetText("ToolsFile")
            End Get
            Set(ByVal value As String)
                ViewState("ToolsFile") = value
            End Set
        End Property

        Public Property RadControlsDir() As String
            Get
                Return GetText("RadControlsDir")
            End Get
            Set(ByVal value As String)
                ViewState("RadControlsDir") = value
            End Set
        End Property

        Public Property SkinsPath() As String
            Get
                Return GetText("SkinsPath")
            End Get
            Set(ByVal value As String)
                ViewState("SkinsPath") = value
            End Set
        End Property

        Public Property NewLineBr() As Boolean
            Get
                Return GetFlag("NewLineBr", True)
            End Get
            Set(ByVal value As Boolean)
                ViewState("NewLineBr") = value
            End Set
        End Property

        Public Property ShowHtmlMode() As Boolean
            Get
                Return GetFlag("ShowHtmlMode", True)
            End Get
            Set(ByVal value As Boolean)
                ViewState("ShowHtmlMode") = value
            End Set
        End Property

        Public Property ShowPreviewMode() As Boolean
            Get
                Return GetFlag("ShowPreviewMode", True)
            End Get
            Set(ByVal value As Boolean)
                ViewState("ShowPreviewMode") = value
            End Set
        End Property

        Public Property ShowSubmitCancelButtons() As Boolean
            Get
                Return GetFlag("ShowSubmitCancelButtons", True)
            End Get
            Set(ByVal value As Boolean)
                ViewState("ShowSubmitCancelButtons") = value
            End Set
        End Property

        Private Function GetText(ByVal key As String) As String
            Dim o As Object = ViewState(key)
            Return If(o Is Nothing, "", CStr(o))
        End Function

        Private Function GetFlag(ByVal key As String, ByVal defaultValue As Boolean) As Boolean
            Dim o As Object = ViewState(key)
            Return If(o Is Nothing, defaultValue, CBool(o))
        End Function

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            writer.AddAttribute(HtmlTextWriterAttribute.Rows, "10")
            writer.AddAttribute(HtmlTextWriterAttribute.Cols, "60")
            MyBase.AddAttributesToRender(writer)
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            ' A line break right after the opening tag would be dropped by the browser.
            writer.Write(vbLf)
            writer.WriteEncodedText(Html)
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String = postCollection(postDataKey)
            If posted IsNot Nothing Then Html = posted
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

    End Class

End Namespace
