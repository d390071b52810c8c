' Stand-in for Telerik RadControls' windows (Telerik.WebControls.RadWindowManager, RadWindow).
' Markup:
'   <rad:RadWindowManager ID="RadWindowManager1" runat="server">
'     <Windows>
'       <rad:RadWindow ID="RadWindow1" runat="server" VisibleOnPageLoad="True" NavigateUrl="..."
'           Title="..." Left="10px" Top="10px" Width="400px" Height="300px" />
'     </Windows>
'   </rad:RadWindowManager>
' A window shown on page load renders as an absolutely positioned div with a title bar, a close
' link and an iframe showing its NavigateUrl. Its settings are kept in view state.
Imports System.ComponentModel

Namespace Telerik.WebControls

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadWindow
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public Property NavigateUrl() As String
            Get
                Dim o As Object = ViewState("NavigateUrl")
                Return If(o Is Nothing, "", CStr(o))
            End Get
            Set(ByVal value As String)
                ViewState("NavigateUrl") = value
            End Set
        End Property

        Public Property Title() As String
            Get
                Dim o As Object = ViewState("Title")
                Return If(o Is Nothing, "", CStr(o))
            End Get
            Set(ByVal value As String)
                ViewState("Title") = value
            End Set
        End Property

        ''' <summary>Distance from the top of the page.</summary>
        Public Property Top() As Unit
            Get
                Dim o As Object = ViewState("Top")
                Return If(o Is Nothing, Unit.Empty, CType(o, Unit))
            End Get
            Set(ByVal value As Unit)
                ViewState("Top") = value
            End Set
        End Property

        ''' <summary>Distance from the left of the page.</summary>
        Public Property Left() As Unit
            Get
                Dim o As Object = ViewState("Left")
                Return If(o Is Nothing, Unit.Empty, CType(o, Unit))
            End Get
            Set(ByVal value As Unit)
                ViewState("Left") = value
            End Set
        End Property

        ''' <summary>Whether the window opens when the page loads.</summary>
        Public Property VisibleOnPageLoad() As Boolean
            Get
                Dim o As Object = ViewState("VisibleOnPageLoad")
                Return If(o Is Nothing, False, CBool(o))
            End Get
            Set(ByVal value As Boolean)
                ViewState("VisibleOnPageLoad") = value
            End Set
        End Property

        ''' <summary>The window's own visibility, kept in view state.</summary>
        Public Overrides Property Visible() As Boolean
            Get
                Dim o As Object = ViewState("Visible")
                Return If(o Is Nothing, True, CBool(o))
            End Get
            Set(ByVal value As Boolean)
                ViewState("Visible") = value
            End Set
        End Property

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            ' Nothing is rendered for a window whose VisibleOnPageLoad is off, so page script
            ' finds no window to open. Telerik's RadWindow still emits its client-side window
            ' object, so script can show it later.
            If Not VisibleOnPageLoad Then Return
            Dim w As Unit = If(Width.IsEmpty, Unit.Pixel(400), Width)
            Dim h As Unit = If(Height.IsEmpty, Unit.Pixel(300), Height)
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
            If CssClass <> "" Then writer.AddAttribute(HtmlTextWriterAttribute.Class, CssClass)
            writer.AddStyleAttribute("position", "absolute")
            writer.AddStyleAttribute("left", If(Left.IsEmpty, "0px", Left.ToString()))
            writer.AddStyleAttribute("top", If(Top.IsEmpty, "0px", Top.ToString()))
            writer.AddStyleAttribute("width", w.ToString())
            writer.AddStyleAttribute("border", "1px solid #666")
            writer.AddStyleAttribute("background-color", "#ffffff")
            writer.AddStyleAttribute("z-index", "1000")
            writer.RenderBeginTag(HtmlTextWriterTag.Div)

            writer.AddStyleAttribute("background-color", "#dde4ee")
            writer.AddStyleAttribute("padding", "2px 4px")
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            writer.AddStyleAttribute("float", "right")
            writer.AddAttribute(HtmlTextWriterAttribute.Href, "#")
            writer.AddAttribute(HtmlTextWriterAttribute.Title, "Close")
            ' The close link only hides the div with inline script and raises no client events.
            ' Telerik's window fires its own close events and can be shown again from script; this
            ' stub has no means to reopen it.
            writer.AddAttribute(HtmlTextWriterAttribute.Onclick,
                "document.getElementById(" & JsQuote(ClientID) & ").style.display='none';return false;")
            writer.RenderBeginTag(HtmlTextWriterTag.A)
            writer.Write("X")
            writer.RenderEndTag()
            writer.WriteEncodedText(Title)
            writer.RenderEndTag()

            writer.AddAttribute(HtmlTextWriterAttribute.Name, ClientID & "_frame")
            writer.AddAttribute(HtmlTextWriterAttribute.Src, If(NavigateUrl = "", "about:blank", ResolveClientUrl(NavigateUrl)))
            writer.AddAttribute("frameborder", "0")
            writer.AddStyleAttribute("width", "100%")
            writer.AddStyleAttribute("height", h.ToString())
            writer.AddStyleAttribute("border", "0")
            writer.RenderBeginTag(HtmlTextWriterTag.Iframe)
            writer.RenderEndTag()

            writer.RenderEndTag()
        End Sub

    End Class

    Public Class RadWindowCollection
        Inherits Collection(Of RadWindow)

        Private ReadOnly _owner As RadWindowManager

        Friend Sub New(ByVal owner As RadWindowManager)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As RadWindow)
            MyBase.InsertItem(index, item)
            _owner.Controls.AddAt(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            _owner.Controls.Remove(Me(index))
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            _owner.Controls.Clear()
            MyBase.ClearItems()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As RadWindow)
            _owner.Controls.Remove(Me(index))
            MyBase.SetItem(index, item)
            _owner.Controls.AddAt(index, item)
        End Sub

    End Class

    ''' <summary>Holds the page's windows and renders those that are visible.</summary>
    <ParseChildren(True), PersistChildren(False)>
    Public Class RadWindowManager
        Inherits WebControl

        Private ReadOnly _windows As RadWindowCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            _windows = New RadWindowCollection(Me)
        End Sub

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Windows() As RadWindowCollection
            Get
                Return _windows
            End Get
        End Property

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            For Each w As RadWindow In _windows
                If w.Visible Then w.RenderControl(writer)
            Next
        End Sub

    End Class

End Namespace
