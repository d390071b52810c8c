' Stand-in for Telerik RadControls' tab strip (Telerik.WebControls.RadTabStrip, Tab).
' Markup:
'   <rad:RadTabStrip ID="RadTabStrip1" runat="server" MultiPageID="RadMultiPage1" SelectedIndex="0">
'     <Tabs>
'       <rad:Tab ID="Tab1" runat="server" Text="Proposal" PageViewID="PageView1" />
'     </Tabs>
'   </rad:RadTabStrip>
' The strip renders a list of links. A click selects the tab in the browser and shows its page view
' of the RadMultiPage named by MultiPageID (the view named by the tab's PageViewID, else the view at
' the tab's position); the selected index is posted back in a hidden field.
Imports System.ComponentModel
Imports System.Collections.Specialized

Namespace Telerik.WebControls

    ''' <summary>One tab. Its state (text, value, visibility, enabled, tool tip, attributes) is kept
    ''' in view state.</summary>
    <ParseChildren(True), PersistChildren(False)>
    Public Class Tab
        Inherits WebControl

        Private _pendingSelected As Boolean

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Li)
        End Sub

        Public Property Text() As String
            Get
                Dim o As Object = ViewState("Text")
                Return If(o Is Nothing, "", CStr(o))
            End Get
            Set(ByVal value As String)
                ViewState("Text") = value
            End Set
        End Property

        Public Property Value() As String
            Get
                Dim o As Object = ViewState("Value")
                Return If(o Is Nothing, "", CStr(o))
            End Get
            Set(ByVal value As String)
                ViewState("Value") = value
            End Set
        End Property

        ''' <summary>ID of the PageView shown with this tab; empty for the view at the tab's
        ''' position.</summary>
        Public Property PageViewID() As String
            Get
                Dim o As Object = ViewState("PageViewID")
                Return If(o Is Nothing, "", CStr(o))
            End Get
            Set(ByVal value As String)
                ViewState("PageViewID") = value
            End Set
        End Property

        ''' <summary>The tab's own visibility, kept in view state.</summary>
        Public Overrides Property Visible() As Boolean
            Get
                Dim o As Object = ViewState("Visible")
                Return If(o Is Nothing, True, CBool(o))
            End Get
            Set(ByVal value As Boolean)
                ViewState("Visible") = value
            End Set
        End Property

        Public Property Selected() As Boolean
            Get
                Dim strip As RadTabStrip = Owner
                If strip Is Nothing Then Return _pendingSelected
                Return strip.SelectedIndex >= 0 AndAlso strip.SelectedIndex = strip.Tabs.IndexOf(Me)
            End Get
            Set(ByVal value As Boolean)
                Dim strip As RadTabStrip = Owner
                If strip Is Nothing Then
                    _pendingSelected = value
                ElseIf value Then
                    strip.SelectedIndex = strip.Tabs.IndexOf(Me)
                ElseIf Selected Then
                    strip.SelectedIndex = -1
                End If
            End Set
        End Property

        Friend ReadOnly Property Owner() As RadTabStrip
            Get
                Return TryCast(Parent, RadTabStrip)
            End Get
        End Property

        ''' <summary>Applies a Selected="True" given before the tab joined its strip.</summary>
        Friend Sub JoinedStrip()
            If _pendingSelected Then
                _pendingSelected = False
                Selected = True
            End If
        End Sub

    End Class

    Public Class TabCollection
        Inherits Collection(Of Tab)

        Private ReadOnly _owner As RadTabStrip

        Friend Sub New(ByVal owner As RadTabStrip)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Tab)
            MyBase.InsertItem(index, item)
            _owner.Controls.AddAt(index, item)
            item.JoinedStrip()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            _owner.Controls.Remove(Me(index))
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            _owner.Controls.Clear()
            MyBase.ClearItems()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As Tab)
            _owner.Controls.Remove(Me(index))
            MyBase.SetItem(index, item)
            _owner.Controls.AddAt(index, item)
            item.JoinedStrip()
        End Sub

    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadTabStrip
        Inherits WebControl
        Implements IPostBackDataHandler

        Private ReadOnly _tabs As TabCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            _tabs = New TabCollection(Me)
        End Sub

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Tabs() As TabCollection
            Get
                Return _tabs
            End Get
        End Property

        ''' <summary>ID of the RadMultiPage whose views follow the tabs.</summary>
        Public Property MultiPageID() As String
            Get
                Dim o As Object = ViewState("MultiPageID")
                Return If(o Is Nothing, "", CStr(o))
            End Get
            Set(ByVal value As String)
                ViewState("MultiPageID") = value
            End Set
        End Property

        Public Property SelectedIndex() As Integer
            Get
                Dim o As Object = ViewState("SelectedIndex")
                Return If(o Is Nothing, 0, CInt(o))
            End Get
            Set(ByVal value As Integer)
                ViewState("SelectedIndex") = value
            End Set
        End Property

        Public ReadOnly Property SelectedTab() As Tab
            Get
                Dim i As Integer = SelectedIndex
                If i < 0 OrElse i >= _tabs.Count Then Return Nothing
                Return _tabs(i)
            End Get
        End Property

        ''' <summary>Name of the look; written as a class of the strip.</summary>
        Public Property Skin() As String
            Get
                Dim o As Object = ViewState("Skin")
                Return If(o Is Nothing, "", CStr(o))
            End Get
            Set(ByVal value As String)
                ViewState("Skin") = value
            End Set
        End Property

        ''' <summary>Folder of the skins; kept for the caller (the stand-in draws its own look).</summary>
        Public Property SkinsPath() As String
            Get
                Dim o As Object = ViewState("SkinsPath")
                Return If(o Is Nothing, "", CStr(o))
            End Get
            Set(ByVal value As String)
                ViewState("SkinsPath") = value
            End Set
        End Property

        Public Function FindTabByText(ByVal text As String) As Tab
            For Each t As Tab In _tabs
                If t.Text = text Then Return t
            Next
            Return Nothing
        End Function

        Public Function FindTabByValue(ByVal value As String) As Tab
            For Each t As Tab In _tabs
                If t.Value = value Then Return t
            Next
            Return Nothing
        End Function

        Private Function FindMultiPage() As RadMultiPage
            If MultiPageID = "" Then Return Nothing
            Dim c As Control = Nothing
            If NamingContainer IsNot Nothing Then c = NamingContainer.FindControl(MultiPageID)
            If c Is Nothing AndAlso Page IsNot Nothing Then c = Page.FindControl(MultiPageID)
            Return TryCast(c, RadMultiPage)
        End Function

        ''' <summary>The page view shown with the tab at the index.</summary>
        Private Function PageViewOf(ByVal mp As RadMultiPage, ByVal index As Integer) As PageView
            If mp Is Nothing Then Return Nothing
            Dim tab As Tab = _tabs(index)
            If tab.PageViewID <> "" Then
                For Each pv As PageView In mp.PageViews
                    If pv.ID = tab.PageViewID Then Return pv
                Next
                Return Nothing
            End If
            Dim views As List(Of PageView) = mp.PageViews
            If index < views.Count Then Return views(index)
            Return Nothing
        End Function

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            ' A hidden or disabled tab cannot stay selected: the first usable tab takes its place.
            Dim sel As Tab = SelectedTab
            If sel Is Nothing OrElse Not sel.Visible OrElse Not sel.Enabled Then
                For i As Integer = 0 To _tabs.Count - 1
                    If _tabs(i).Visible AndAlso _tabs(i).Enabled Then
                        SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
            Dim mp As RadMultiPage = FindMultiPage()
            If mp IsNot Nothing AndAlso SelectedTab IsNot Nothing Then
                Dim pv As PageView = PageViewOf(mp, SelectedIndex)
                If pv IsNot Nothing Then mp.SelectedIndex = mp.PageViews.IndexOf(pv)
            End If
            RegisterTabScript(Page)
        End Sub

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            If CssClass = "" Then writer.AddAttribute(HtmlTextWriterAttribute.Class, Trim("RadTabStrip " & Skin))
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            Dim mp As RadMultiPage = FindMultiPage()
            Dim mpId As String = If(mp Is Nothing, "", mp.ClientID)
            writer.Write("<ul class=""rtsUL"" style=""list-style:none;margin:0;padding:0;border-bottom:1px solid #888"">")
            For i As Integer = 0 To _tabs.Count - 1
                Dim t As Tab = _tabs(i)
                If Not t.Visible Then Continue For
                Dim isSel As Boolean = (i = SelectedIndex)
                Dim pv As PageView = PageViewOf(mp, i)
                Dim pvId As String = If(pv Is Nothing, "", pv.ClientID)
                writer.AddAttribute(HtmlTextWriterAttribute.Id, t.ClientID)
                writer.AddAttribute("data-index", CStr(i))
                writer.AddAttribute(HtmlTextWriterAttribute.Class, If(isSel, "rtsLI rtsSelected", "rtsLI"))
                For Each key As String In t.Attributes.Keys
                    writer.AddAttribute(key, t.Attributes(key))
                Next
                writer.AddStyleAttribute("display", "inline-block")
                writer.AddStyleAttribute("margin", "0 2px -1px 0")
                writer.AddStyleAttribute("padding", "3px 10px")
                writer.AddStyleAttribute("border", "1px solid #888")
                writer.AddStyleAttribute("font-weight", If(isSel, "bold", "normal"))
                writer.AddStyleAttribute("background-color", If(isSel, "#ffffff", "#e4e4e4"))
                writer.RenderBeginTag(HtmlTextWriterTag.Li)
                If t.ToolTip <> "" Then writer.AddAttribute(HtmlTextWriterAttribute.Title, t.ToolTip)
                If t.Enabled AndAlso Enabled Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, "#")
                    writer.AddAttribute(HtmlTextWriterAttribute.Onclick,
                        "return RadTabStrip_Select(" & JsQuote(ClientID) & "," & i & "," & JsQuote(mpId) & "," & JsQuote(pvId) & ");")
                    writer.RenderBeginTag(HtmlTextWriterTag.A)
                Else
                    writer.AddStyleAttribute(HtmlTextWriterStyle.Color, "#999999")
                    writer.RenderBeginTag(HtmlTextWriterTag.Span)
                End If
                writer.WriteEncodedText(t.Text)
                writer.RenderEndTag()
                writer.RenderEndTag()
            Next
            writer.Write("</ul>")
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "hidden")
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID & "_Selected")
            writer.AddAttribute(HtmlTextWriterAttribute.Value, CStr(SelectedIndex))
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String = postCollection(postDataKey)
            Dim i As Integer
            If posted IsNot Nothing AndAlso Integer.TryParse(posted, i) AndAlso i >= -1 AndAlso i < _tabs.Count Then
                SelectedIndex = i
            End If
            Return False
        End Function

        ''' <summary>
        ''' This body is empty and LoadPostData always returns False, so a tab click never raises a
        ''' server event here: the choice only comes back as SelectedIndex when some other control
        ''' posts the form. The stub has no AutoPostBack and no TabClick, whereas the Telerik tab
        ''' strip can post back on a click and raise TabClick.
        ''' </summary>
        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

    End Class

End Namespace
