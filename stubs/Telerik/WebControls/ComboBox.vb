' Stand-in for Telerik RadControls' combo box (Telerik.WebControls.RadComboBox, RadComboBoxItem,
' RadComboBoxSelectedIndexChangedEventArgs).
' Markup:
'   <rad:RadComboBox ID="cboArchitectName" runat="server" AutoPostBack="True">
'     <Items><rad:RadComboBoxItem Text="Select" Value="-1" /></Items>
'   </rad:RadComboBox>
' Renders a <select>; the items (text, value, colour, selection) are kept in view state and the
' posted value selects the item again, raising SelectedIndexChanged when it changed.
Imports System.Collections.Specialized
Imports System.Drawing

Namespace Telerik.WebControls

    ''' <summary>One entry of a combo box. Its colour (ForeColor) comes from the base class shared
    ''' with Telerik.Web.UI.</summary>
    Public Class RadComboBoxItem
        Inherits Telerik.Web.UI.ControlItem

        Private _text As String = ""
        Private _value As String = ""
        Private _selected As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal text As String)
            _text = text
        End Sub

        Public Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, "")
            End Set
        End Property

        ''' <summary>The item's value; its text when no value was given.</summary>
        Public Property Value() As String
            Get
                Return If(_value = "", _text, _value)
            End Get
            Set(ByVal value As String)
                _value = If(value, "")
            End Set
        End Property

        Public Property Selected() As Boolean
            Get
                Return _selected
            End Get
            Set(ByVal value As Boolean)
                _selected = value
            End Set
        End Property

        Friend Function SaveState() As Object
            Dim color As String = If(ForeColor.IsEmpty, Nothing, ColorTranslator.ToHtml(ForeColor))
            Return New Object() {_text, _value, _selected, color}
        End Function

        Friend Sub LoadState(ByVal state As Object)
            Dim a As Object() = DirectCast(state, Object())
            _text = CStr(a(0))
            _value = CStr(a(1))
            _selected = CBool(a(2))
            If a(3) IsNot Nothing Then ForeColor = ColorTranslator.FromHtml(CStr(a(3)))
        End Sub

    End Class

    Public Class RadComboBoxItemCollection
        Inherits Collection(Of RadComboBoxItem)
    End Class

    Public Class RadComboBoxSelectedIndexChangedEventArgs
        Inherits EventArgs
    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadComboBox
        Inherits WebControl
        Implements IPostBackDataHandler

        Private ReadOnly _items As New RadComboBoxItemCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Select)
        End Sub

        ''' <summary>Raised on a postback when the posted choice differs from the one rendered.</summary>
        Public Event SelectedIndexChanged(ByVal o As Object, ByVal e As RadComboBoxSelectedIndexChangedEventArgs)

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Items() As RadComboBoxItemCollection
            Get
                Return _items
            End Get
        End Property

        ''' <summary>Whether a change of choice in the browser posts the form back at once.</summary>
        Public Property AutoPostBack() As Boolean
            Get
                Dim o As Object = ViewState("AutoPostBack")
                Return If(o Is Nothing, False, CBool(o))
            End Get
            Set(ByVal value As Boolean)
                ViewState("AutoPostBack") = value
            End Set
        End Property

        ''' <summary>Index of the selected item; the first item when none is marked, -1 when the list
        ''' is empty.</summary>
        Public Property SelectedIndex() As Integer
            Get
                For i As Integer = 0 To _items.Count - 1
                    If _items(i).Selected Then Return i
                Next
                Return If(_items.Count > 0, 0, -1)
            End Get
            Set(ByVal value As Integer)
                For i As Integer = 0 To _items.Count - 1
                    _items(i).Selected = (i = value)
                Next
            End Set
        End Property

        Public ReadOnly Property SelectedItem() As RadComboBoxItem
            Get
                Dim i As Integer = SelectedIndex
                Return If(i < 0, Nothing, _items(i))
            End Get
        End Property

        ''' <summary>Value of the selected item ("" when empty). Setting it selects the first item
        ''' with that value; a value no item has leaves the choice as it was.</summary>
        Public Property SelectedValue() As String
            Get
                Dim item As RadComboBoxItem = SelectedItem
                Return If(item Is Nothing, "", item.Value)
            End Get
            Set(ByVal value As String)
                Dim v As String = If(value, "")
                For i As Integer = 0 To _items.Count - 1
                    If _items(i).Value = v Then
                        SelectedIndex = i
                        Return
                    End If
                Next
            End Set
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
                Dim item As New RadComboBoxItem()
                item.LoadState(s)
                _items.Add(item)
            Next
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Page IsNot Nothing AndAlso AutoPostBack Then Page.ClientScript.GetPostBackEventReference(Me, "")
        End Sub

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            MyBase.AddAttributesToRender(writer)
            If AutoPostBack AndAlso Page IsNot Nothing Then
                writer.AddAttribute(HtmlTextWriterAttribute.Onchange, Page.ClientScript.GetPostBackEventReference(Me, ""))
            End If
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            Dim sel As Integer = SelectedIndex
            For i As Integer = 0 To _items.Count - 1
                Dim item As RadComboBoxItem = _items(i)
                ' Written by hand so that no indentation lands inside the option's text.
                writer.Write("<option value=""" & HttpUtility.HtmlAttributeEncode(item.Value) & """")
                If i = sel Then writer.Write(" selected=""selected""")
                If Not item.ForeColor.IsEmpty Then writer.Write(" style=""color:" & ColorTranslator.ToHtml(item.ForeColor) & """")
                writer.Write(">")
                writer.Write(HttpUtility.HtmlEncode(item.Text))
                writer.Write("</option>")
            Next
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String = postCollection(postDataKey)
            If posted Is Nothing Then Return False
            Dim old As Integer = SelectedIndex
            For i As Integer = 0 To _items.Count - 1
                If _items(i).Value = posted Then
                    SelectedIndex = i
                    Return i <> old
                End If
            Next
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
            RaiseEvent SelectedIndexChanged(Me, New RadComboBoxSelectedIndexChangedEventArgs())
        End Sub

    End Class

End Namespace
