' Stand-in for Telerik RadControls' multi-page (Telerik.WebControls.RadMultiPage, PageView).
' Markup:
'   <rad:RadMultiPage ID="RadMultiPage1" runat="server" SelectedIndex="0">
'     <rad:PageView ID="PageView1" runat="server"> ... </rad:PageView>
'   </rad:RadMultiPage>
' Every view is rendered; only the selected one is displayed. A RadTabStrip pointing at the
' multi-page switches views in the browser and the shown view's index is posted back.
Imports System.Collections.Specialized

Namespace Telerik.WebControls

    <ParseChildren(False), PersistChildren(True)>
    Public Class RadMultiPage
        Inherits WebControl
        Implements IPostBackDataHandler

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public Property SelectedIndex() As Integer
            Get
                Dim o As Object = ViewState("SelectedIndex")
                Return If(o Is Nothing, 0, CInt(o))
            End Get
            Set(ByVal value As Integer)
                ViewState("SelectedIndex") = value
            End Set
        End Property

        ''' <summary>The PageView children, in order.</summary>
        Friend ReadOnly Property PageViews() As List(Of PageView)
            Get
                Dim list As New List(Of PageView)
                For Each c As Control In Controls
                    If TypeOf c Is PageView Then list.Add(DirectCast(c, PageView))
                Next
                Return list
            End Get
        End Property

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            Dim views As List(Of PageView) = PageViews
            For Each c As Control In Controls
                Dim pv As PageView = TryCast(c, PageView)
                If pv Is Nothing Then
                    c.RenderControl(writer)
                ElseIf pv.Visible Then
                    Dim index As Integer = views.IndexOf(pv)
                    pv.RenderView(writer, index, index = SelectedIndex)
                End If
            Next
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
            If posted IsNot Nothing AndAlso Integer.TryParse(posted, i) Then SelectedIndex = i
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

    End Class

    ''' <summary>One view of a RadMultiPage: a div holding its child controls.</summary>
    <ParseChildren(False), PersistChildren(True)>
    Public Class PageView
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Private _index As Integer = -1
        Private _shown As Boolean = True

        Friend Sub RenderView(ByVal writer As HtmlTextWriter, ByVal index As Integer, ByVal shown As Boolean)
            _index = index
            _shown = shown
            RenderControl(writer)
        End Sub

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            writer.AddAttribute("data-rmp", "1")
            writer.AddAttribute("data-index", CStr(_index))
            If Not _shown Then writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none")
        End Sub

    End Class

End Namespace
