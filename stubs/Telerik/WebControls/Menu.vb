' Stand-in for Telerik RadControls' menu (Telerik.WebControls.RadMenu, RadMenuItem).
' Renders nested lists of links; a sub-list opens while the pointer is over its item. The items are
' kept in view state, so a menu built on the first request stays on postbacks.

Namespace Telerik.WebControls

    Public Class RadMenuItemCollection
        Inherits Collection(Of RadMenuItem)
    End Class

    Public Class RadMenuItem

        Private _text As String = ""
        Private _navigateUrl As String = ""
        Private ReadOnly _items As New RadMenuItemCollection

        Public Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, "")
            End Set
        End Property

        Public Property NavigateUrl() As String
            Get
                Return _navigateUrl
            End Get
            Set(ByVal value As String)
                _navigateUrl = If(value, "")
            End Set
        End Property

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Items() As RadMenuItemCollection
            Get
                Return _items
            End Get
        End Property

        Friend Function SaveState() As Object
            Dim children(_items.Count - 1) As Object
            For i As Integer = 0 To _items.Count - 1
                children(i) = _items(i).SaveState()
            Next
            Return New Object() {_text, _navigateUrl, children}
        End Function

        Friend Shared Function FromState(ByVal state As Object) As RadMenuItem
            Dim a As Object() = DirectCast(state, Object())
            Dim item As New RadMenuItem()
            item._text = CStr(a(0))
            item._navigateUrl = CStr(a(1))
            For Each c As Object In DirectCast(a(2), Object())
                item._items.Add(FromState(c))
            Next
            Return item
        End Function

    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadMenu
        Inherits WebControl

        Private ReadOnly _items As New RadMenuItemCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Items() As RadMenuItemCollection
            Get
                Return _items
            End Get
        End Property

        Protected Overrides Function SaveViewState() As Object
            Dim states(_items.Count - 1) As Object
            For i As Integer = 0 To _items.Count - 1
                states(i) = _items(i).SaveState()
            Next
            Return New Pair(MyBase.SaveViewState(), states)
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            If savedState Is Nothing Then Return
            Dim p As Pair = DirectCast(savedState, Pair)
            MyBase.LoadViewState(p.First)
            _items.Clear()
            For Each s As Object In DirectCast(p.Second, Object())
                _items.Add(RadMenuItem.FromState(s))
            Next
        End Sub

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            If CssClass = "" Then writer.AddAttribute(HtmlTextWriterAttribute.Class, "RadMenu")
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            Dim sel As String = "#" & ClientID
            writer.Write("<style type=""text/css"">" &
                sel & " ul{list-style:none;margin:0;padding:0}" &
                sel & " li{position:relative;display:inline-block;padding:2px 8px}" &
                sel & " li li{display:block;white-space:nowrap}" &
                sel & " ul ul{display:none;position:absolute;left:0;top:100%;background:#fff;border:1px solid #999;z-index:100}" &
                sel & " ul ul ul{left:100%;top:0}" &
                sel & " li:hover>ul{display:block}" &
                "</style>")
            RenderItems(writer, _items)
        End Sub

        ''' <summary>
        ''' Items with no NavigateUrl render as a plain span with no click handler, and the stub has
        ''' no ItemClick event. The Telerik menu can instead post such a click back and raise
        ''' ItemClick on the server.
        ''' </summary>
        Private Sub RenderItems(ByVal writer As HtmlTextWriter, ByVal items As RadMenuItemCollection)
            writer.RenderBeginTag(HtmlTextWriterTag.Ul)
            For Each item As RadMenuItem In items
                writer.RenderBeginTag(HtmlTextWriterTag.Li)
                If item.NavigateUrl <> "" Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, ResolveClientUrl(item.NavigateUrl))
                    writer.RenderBeginTag(HtmlTextWriterTag.A)
                Else
                    writer.RenderBeginTag(HtmlTextWriterTag.Span)
                End If
                writer.WriteEncodedText(item.Text)
                writer.RenderEndTag()
                If item.Items.Count > 0 Then RenderItems(writer, item.Items)
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        End Sub

    End Class

End Namespace
