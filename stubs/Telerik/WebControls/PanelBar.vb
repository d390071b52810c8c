' Stand-in for Telerik RadControls' panel bar (Telerik.WebControls.RadPanelbar, RadPanelItem).
' Each item renders as a header (its Text, drawn with the item's font and CssClass; a click folds
' the item) over a body holding the item's own controls and then its child items. The bar keeps its
' items in view state with each item's own controls as the HTML they rendered, so the bar built on
' the first request is shown again on postbacks.
Imports System.IO

Namespace Telerik.WebControls

    Public Class RadPanelItemCollection
        Inherits Collection(Of RadPanelItem)

        Private ReadOnly _owner As Control

        Friend Sub New(ByVal owner As Control)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As RadPanelItem)
            If index < Count Then
                _owner.Controls.AddAt(_owner.Controls.IndexOf(Me(index)), item)
            Else
                _owner.Controls.Add(item)
            End If
            MyBase.InsertItem(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            _owner.Controls.Remove(Me(index))
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each item As RadPanelItem In Me
                _owner.Controls.Remove(item)
            Next
            MyBase.ClearItems()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As RadPanelItem)
            Dim at As Integer = _owner.Controls.IndexOf(Me(index))
            _owner.Controls.Remove(Me(index))
            _owner.Controls.AddAt(at, item)
            MyBase.SetItem(index, item)
        End Sub

    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadPanelItem
        Inherits WebControl

        Private _text As String = ""
        Private ReadOnly _items As RadPanelItemCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            _items = New RadPanelItemCollection(Me)
            EnableViewState = False
        End Sub

        Public Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, "")
            End Set
        End Property

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Items() As RadPanelItemCollection
            Get
                Return _items
            End Get
        End Property

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            If _text <> "" Then
                ControlStyle.AddAttributesToRender(writer, Me)
                writer.AddStyleAttribute("cursor", "pointer")
                writer.AddAttribute(HtmlTextWriterAttribute.Onclick, "return RadControls_Toggle(" & JsQuote(ClientID & "_body") & ", null);")
                writer.RenderBeginTag(HtmlTextWriterTag.Div)
                writer.WriteEncodedText(_text)
                writer.RenderEndTag()
            End If
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID & "_body")
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            For Each c As Control In Controls
                If Not TypeOf c Is RadPanelItem Then c.RenderControl(writer)
            Next
            For Each item As RadPanelItem In _items
                item.RenderControl(writer)
            Next
            writer.RenderEndTag()
            writer.RenderEndTag()
        End Sub

        Friend Function SaveState() As Object
            Dim sw As New StringWriter()
            Dim hw As New HtmlTextWriter(sw)
            For Each c As Control In Controls
                If Not TypeOf c Is RadPanelItem Then c.RenderControl(hw)
            Next
            hw.Flush()
            Dim children(_items.Count - 1) As Object
            For i As Integer = 0 To _items.Count - 1
                children(i) = _items(i).SaveState()
            Next
            ' Of the item's style, only CssClass and bold are kept, so other font and colour
            ' settings made on the first request are gone on postbacks, whereas the library keeps
            ' its items' settings.
            Return New Object() {_text, CssClass, Font.Bold, sw.ToString(), children}
        End Function

        Friend Shared Function FromState(ByVal state As Object) As RadPanelItem
            Dim a As Object() = DirectCast(state, Object())
            Dim item As New RadPanelItem()
            item._text = CStr(a(0))
            item.CssClass = CStr(a(1))
            item.Font.Bold = CBool(a(2))
            ' After a postback, the item's own controls come back as one LiteralControl holding
            ' their saved HTML. Any server controls among them then no longer exist as controls or
            ' raise their events, unlike in the library's panel items.
            item.Controls.Add(New LiteralControl(CStr(a(3))))
            For Each c As Object In DirectCast(a(4), Object())
                item._items.Add(FromState(c))
            Next
            Return item
        End Function

    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadPanelbar
        Inherits WebControl

        Private ReadOnly _items As RadPanelItemCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            _items = New RadPanelItemCollection(Me)
        End Sub

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Items() As RadPanelItemCollection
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
                _items.Add(RadPanelItem.FromState(s))
            Next
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            RegisterToggleScript(Page)
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            For Each item As RadPanelItem In _items
                item.RenderControl(writer)
            Next
        End Sub

    End Class

End Namespace
