' Stand-in for Telerik RadControls' tree view (Telerik.WebControls.RadTreeView, RadTreeNode,
' RadTreeNodeEventArgs, ExpandMode).
' Renders nested lists. The nodes (text, value, image, attributes, checked, expanded, expand mode
' and children) are kept in view state. A "+" link of a server-side node posts back and raises
' NodeExpand; a node's text posts back and raises NodeClick; with CheckBoxes the ticked boxes are
' posted and set Checked. With a NodeTemplate, each node is the template's container (and binding
' container) and is data-bound before rendering.
Imports System.ComponentModel
Imports System.Collections.Specialized
Imports System.Xml

Namespace Telerik.WebControls

    ''' <summary>How a node's children are shown: by the browser, or by a postback raising
    ''' NodeExpand.</summary>
    Public Enum ExpandMode
        ClientSide = 0
        ''' <summary>
        ''' This stub's ExpandMode has only these two members, unlike Telerik's, which also has
        ''' ServerSideCallBack for loading a node's children through a callback without a full
        ''' postback.
        ''' </summary>
        ServerSide = 1
    End Enum

    Public Class RadTreeNodeEventArgs
        Inherits EventArgs

        Private ReadOnly _node As RadTreeNode

        Public Sub New(ByVal node As RadTreeNode)
            _node = node
        End Sub

        Public ReadOnly Property NodeClicked() As RadTreeNode
            Get
                Return _node
            End Get
        End Property

    End Class

    Public Class RadTreeNodeCollection
        Inherits Collection(Of RadTreeNode)

        Private ReadOnly _parentNode As RadTreeNode

        Friend Sub New(ByVal parentNode As RadTreeNode)
            _parentNode = parentNode
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As RadTreeNode)
            item.ParentNode = _parentNode
            MyBase.InsertItem(index, item)
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As RadTreeNode)
            item.ParentNode = _parentNode
            MyBase.SetItem(index, item)
        End Sub

    End Class

    ''' <summary>One node of a RadTreeView. A control so that it can hold the tree's NodeTemplate.</summary>
    <ParseChildren(True), PersistChildren(False)>
    Public Class RadTreeNode
        Inherits Control
        Implements INamingContainer

        Private _text As String = ""
        Private _value As String = ""
        Private _imageUrl As String = ""
        Private _checked As Boolean
        Private _expanded As Boolean
        Private _expandMode As ExpandMode = ExpandMode.ClientSide
        Private ReadOnly _attributes As New System.Web.UI.AttributeCollection(New StateBag(True))
        Private ReadOnly _nodes As RadTreeNodeCollection
        Friend ParentNode As RadTreeNode

        Public Sub New()
            _nodes = New RadTreeNodeCollection(Me)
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

        Public Property Value() As String
            Get
                Return _value
            End Get
            Set(ByVal value As String)
                _value = If(value, "")
            End Set
        End Property

        Public Property ImageUrl() As String
            Get
                Return _imageUrl
            End Get
            Set(ByVal value As String)
                _imageUrl = If(value, "")
            End Set
        End Property

        Public Property Checked() As Boolean
            Get
                Return _checked
            End Get
            Set(ByVal value As Boolean)
                _checked = value
            End Set
        End Property

        Public Property Expanded() As Boolean
            Get
                Return _expanded
            End Get
            Set(ByVal value As Boolean)
                _expanded = value
            End Set
        End Property

        Public Property ExpandMode() As ExpandMode
            Get
                Return _expandMode
            End Get
            Set(ByVal value As ExpandMode)
                _expandMode = value
            End Set
        End Property

        ''' <summary>Name/value pairs the page keeps on the node.</summary>
        Public ReadOnly Property Attributes() As System.Web.UI.AttributeCollection
            Get
                Return _attributes
            End Get
        End Property

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Nodes() As RadTreeNodeCollection
            Get
                Return _nodes
            End Get
        End Property

        ''' <summary>The parent node; Nothing for a root node.</summary>
        Public Shadows ReadOnly Property Parent() As RadTreeNode
            Get
                Return ParentNode
            End Get
        End Property

        ''' <summary>The texts of the node and its ancestors, from the root, joined by "/".</summary>
        Public ReadOnly Property FullPath() As String
            Get
                If ParentNode Is Nothing Then Return _text
                Return ParentNode.FullPath & "/" & _text
            End Get
        End Property

        Friend Function SaveState() As Object
            Dim keys As New List(Of String)
            Dim values As New List(Of String)
            For Each k As String In _attributes.Keys
                keys.Add(k)
                values.Add(_attributes(k))
            Next
            Dim children(_nodes.Count - 1) As Object
            For i As Integer = 0 To _nodes.Count - 1
                children(i) = _nodes(i).SaveState()
            Next
            Return New Object() {_text, _value, _imageUrl, _checked, _expanded, CInt(_expandMode),
                                 keys.ToArray(), values.ToArray(), children}
        End Function

        Friend Sub LoadState(ByVal state As Object, ByVal tree As RadTreeView)
            Dim a As Object() = DirectCast(state, Object())
            _text = CStr(a(0))
            _value = CStr(a(1))
            _imageUrl = CStr(a(2))
            _checked = CBool(a(3))
            _expanded = CBool(a(4))
            _expandMode = CType(CInt(a(5)), ExpandMode)
            Dim keys As String() = DirectCast(a(6), String())
            Dim values As String() = DirectCast(a(7), String())
            For i As Integer = 0 To keys.Length - 1
                _attributes.Add(keys(i), values(i))
            Next
            For Each c As Object In DirectCast(a(8), Object())
                Dim child As RadTreeNode = tree.NewNode()
                child.LoadState(c, tree)
                _nodes.Add(child)
            Next
        End Sub

    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadTreeView
        Inherits WebControl
        Implements IPostBackEventHandler, IPostBackDataHandler

        Private ReadOnly _nodes As New RadTreeNodeCollection(Nothing)
        Private _nodeTemplate As ITemplate

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        ''' <summary>Raised when a node's text is clicked.</summary>
        Public Event NodeClick(ByVal o As Object, ByVal e As RadTreeNodeEventArgs)

        ''' <summary>Raised when a server-side node is expanded; the handler fills its Nodes.</summary>
        Public Event NodeExpand(ByVal o As Object, ByVal e As RadTreeNodeEventArgs)

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Nodes() As RadTreeNodeCollection
            Get
                Return _nodes
            End Get
        End Property

        ''' <summary>Whether each node shows a check box.</summary>
        Public Property CheckBoxes() As Boolean
            Get
                Dim o As Object = ViewState("CheckBoxes")
                Return If(o Is Nothing, False, CBool(o))
            End Get
            Set(ByVal value As Boolean)
                ViewState("CheckBoxes") = value
            End Set
        End Property

        ''' <summary>Drawn for every node in place of its text, with the node as container.</summary>
        <Browsable(False), PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(GetType(RadTreeNode))>
        Public Property NodeTemplate() As ITemplate
            Get
                Return _nodeTemplate
            End Get
            Set(ByVal value As ITemplate)
                _nodeTemplate = value
            End Set
        End Property

        Friend Overridable Function NewNode() As RadTreeNode
            Return New RadTreeNode()
        End Function

        ''' <summary>The first node, in document order, whose Value is the value.</summary>
        Public Function FindNodeByValue(ByVal value As String) As RadTreeNode
            For Each n As RadTreeNode In AllNodes()
                If n.Value = value Then Return n
            Next
            Return Nothing
        End Function

        ''' <summary>Adds the nodes of an XML document: each element below the root is a node, its
        ''' Text, Value, ImageUrl, Expanded and Checked attributes set those properties and any other
        ''' attribute goes to the node's Attributes.</summary>
        Public Sub LoadXmlString(ByVal xml As String)
            Dim doc As New XmlDocument()
            doc.LoadXml(xml)
            AddXmlNodes(doc.DocumentElement, _nodes)
        End Sub

        Private Sub AddXmlNodes(ByVal element As XmlElement, ByVal target As RadTreeNodeCollection)
            For Each child As XmlNode In element.ChildNodes
                Dim el As XmlElement = TryCast(child, XmlElement)
                If el Is Nothing Then Continue For
                Dim node As RadTreeNode = NewNode()
                For Each attr As XmlAttribute In el.Attributes
                    Select Case attr.Name.ToLowerInvariant()
                        Case "text" : node.Text = attr.Value
                        Case "value" : node.Value = attr.Value
                        Case "imageurl" : node.ImageUrl = attr.Value
                        Case "expanded" : node.Expanded = String.Equals(attr.Value, "true", StringComparison.OrdinalIgnoreCase)
                        Case "checked" : node.Checked = String.Equals(attr.Value, "true", StringComparison.OrdinalIgnoreCase)
                        Case Else : node.Attributes.Add(attr.Name, attr.Value)
                    End Select
                Next
                target.Add(node)
                AddXmlNodes(el, node.Nodes)
            Next
        End Sub

        Public Sub CollapseAllNodes()
            For Each n As RadTreeNode In AllNodes()
                n.Expanded = False
            Next
        End Sub

        ''' <summary>All nodes, depth first.</summary>
        Private Function AllNodes() As List(Of RadTreeNode)
            Dim list As New List(Of RadTreeNode)
            CollectNodes(_nodes, list)
            Return list
        End Function

        Private Shared Sub CollectNodes(ByVal nodes As RadTreeNodeCollection, ByVal list As List(Of RadTreeNode))
            For Each n As RadTreeNode In nodes
                list.Add(n)
                CollectNodes(n.Nodes, list)
            Next
        End Sub

        ''' <summary>Position of a node as child indexes joined by "_" (for example "0_2_1").</summary>
        Private Shared Function PathOf(ByVal node As RadTreeNode, ByVal roots As RadTreeNodeCollection) As String
            Dim siblings As RadTreeNodeCollection = If(node.Parent Is Nothing, roots, node.Parent.Nodes)
            Dim own As String = CStr(siblings.IndexOf(node))
            If node.Parent Is Nothing Then Return own
            Return PathOf(node.Parent, roots) & "_" & own
        End Function

        Private Function NodeAt(ByVal path As String) As RadTreeNode
            Dim nodes As RadTreeNodeCollection = _nodes
            Dim node As RadTreeNode = Nothing
            For Each part As String In path.Split("_"c)
                Dim i As Integer
                If Not Integer.TryParse(part, i) OrElse i < 0 OrElse i >= nodes.Count Then Return Nothing
                node = nodes(i)
                nodes = node.Nodes
            Next
            Return node
        End Function

        Protected Overrides Function SaveViewState() As Object
            Dim states(_nodes.Count - 1) As Object
            For i As Integer = 0 To _nodes.Count - 1
                states(i) = _nodes(i).SaveState()
            Next
            Return New Pair(MyBase.SaveViewState(), states)
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            If savedState Is Nothing Then Return
            Dim p As Pair = DirectCast(savedState, Pair)
            MyBase.LoadViewState(p.First)
            _nodes.Clear()
            For Each s As Object In DirectCast(p.Second, Object())
                Dim node As RadTreeNode = NewNode()
                node.LoadState(s, Me)
                _nodes.Add(node)
            Next
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            If eventArgument Is Nothing Then Return
            Dim colon As Integer = eventArgument.IndexOf(":"c)
            If colon < 0 Then Return
            Dim node As RadTreeNode = NodeAt(eventArgument.Substring(colon + 1))
            If node Is Nothing Then Return
            Select Case eventArgument.Substring(0, colon)
                Case "expand"
                    node.Expanded = True
                    RaiseEvent NodeExpand(Me, New RadTreeNodeEventArgs(node))
                Case "click"
                    RaiseEvent NodeClick(Me, New RadTreeNodeEventArgs(node))
            End Select
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            ' The hidden field named after the tree is there only when check boxes were drawn.
            Dim ticked As New HashSet(Of String)
            Dim values As String() = postCollection.GetValues(UniqueID & "$chk")
            If values IsNot Nothing Then ticked.UnionWith(values)
            For Each n As RadTreeNode In AllNodes()
                n.Checked = ticked.Contains(PathOf(n, _nodes))
            Next
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            ' The nodes join the control tree here, so that template contents get their IDs and the
            ' node as binding container.
            Controls.Clear()
            For Each n As RadTreeNode In AllNodes()
                Controls.Add(n)
                n.Controls.Clear()
                If _nodeTemplate IsNot Nothing Then
                    _nodeTemplate.InstantiateIn(n)
                    n.DataBind()
                End If
            Next
            Page.ClientScript.GetPostBackEventReference(Me, "")
            RegisterToggleScript(Page)
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            RenderNodes(writer, _nodes, Nothing, True)
            If CheckBoxes Then
                writer.AddAttribute(HtmlTextWriterAttribute.Type, "hidden")
                writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
                writer.AddAttribute(HtmlTextWriterAttribute.Value, "1")
                writer.RenderBeginTag(HtmlTextWriterTag.Input)
                writer.RenderEndTag()
            End If
        End Sub

        Private Sub RenderNodes(ByVal writer As HtmlTextWriter, ByVal nodes As RadTreeNodeCollection, ByVal listId As String, ByVal shown As Boolean)
            If listId IsNot Nothing Then writer.AddAttribute(HtmlTextWriterAttribute.Id, listId)
            writer.AddStyleAttribute("list-style", "none")
            writer.AddStyleAttribute("margin", "0")
            writer.AddStyleAttribute("padding-left", If(listId Is Nothing, "0", "18px"))
            If Not shown Then writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none")
            writer.RenderBeginTag(HtmlTextWriterTag.Ul)
            For Each n As RadTreeNode In nodes
                RenderNode(writer, n)
            Next
            writer.RenderEndTag()
        End Sub

        Private Sub RenderNode(ByVal writer As HtmlTextWriter, ByVal n As RadTreeNode)
            Dim path As String = PathOf(n, _nodes)
            Dim childId As String = ClientID & "_n" & path
            ' The node's value, as the client-side node object holds it.
            writer.AddAttribute("data-value", n.Value)
            writer.RenderBeginTag(HtmlTextWriterTag.Li)

            ' The expander: a postback for a server-side node not yet expanded, else a toggle.
            writer.AddStyleAttribute("display", "inline-block")
            writer.AddStyleAttribute("width", "14px")
            writer.AddStyleAttribute("text-decoration", "none")
            If n.ExpandMode = ExpandMode.ServerSide AndAlso Not n.Expanded Then
                writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, "expand:" & path))
                writer.RenderBeginTag(HtmlTextWriterTag.A)
                writer.Write("+")
                writer.RenderEndTag()
            ElseIf n.Nodes.Count > 0 Then
                writer.AddAttribute(HtmlTextWriterAttribute.Href, "#")
                writer.AddAttribute(HtmlTextWriterAttribute.Onclick, "return RadControls_Toggle(" & JsQuote(childId) & ", this);")
                writer.RenderBeginTag(HtmlTextWriterTag.A)
                writer.Write(If(n.Expanded, "-", "+"))
                writer.RenderEndTag()
            Else
                writer.RenderBeginTag(HtmlTextWriterTag.Span)
                writer.Write("&nbsp;")
                writer.RenderEndTag()
            End If

            If CheckBoxes Then
                writer.AddAttribute(HtmlTextWriterAttribute.Type, "checkbox")
                writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID & "$chk")
                writer.AddAttribute(HtmlTextWriterAttribute.Value, path)
                If n.Checked Then writer.AddAttribute(HtmlTextWriterAttribute.Checked, "checked")
                writer.RenderBeginTag(HtmlTextWriterTag.Input)
                writer.RenderEndTag()
            End If

            If n.ImageUrl <> "" Then
                writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveClientUrl(n.ImageUrl))
                writer.AddAttribute(HtmlTextWriterAttribute.Alt, "")
                writer.AddStyleAttribute("vertical-align", "middle")
                writer.RenderBeginTag(HtmlTextWriterTag.Img)
                writer.RenderEndTag()
            End If

            If _nodeTemplate IsNot Nothing Then
                writer.RenderBeginTag(HtmlTextWriterTag.Span)
                For Each c As Control In n.Controls
                    c.RenderControl(writer)
                Next
                writer.RenderEndTag()
            Else
                writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, "click:" & path))
                writer.RenderBeginTag(HtmlTextWriterTag.A)
                writer.WriteEncodedText(n.Text)
                writer.RenderEndTag()
            End If

            If n.Nodes.Count > 0 Then RenderNodes(writer, n.Nodes, childId, n.Expanded)
            writer.RenderEndTag()
        End Sub

    End Class

End Namespace
