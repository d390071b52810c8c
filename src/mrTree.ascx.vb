''' <summary>
''' Renders a collapsible tree of checkboxes or radio buttons as HTML and writes it straight to the
''' response. Callers add nodes with AddNodeDiv, roots first and each child after its parent and
''' after the root it belongs to, because level, indentation and root key are read from nodes
''' already stored and from the most recently added root. Nodes live in NodeCollection in insertion
''' order, and BuildTree walks them once in that order. It nests each expandable node's children in
''' a hidden div and uses the NodeWritten flags with retdivEndTag to decide where those divs close.
''' Problems while adding are reported through Errors rather than thrown.
''' </summary>
Public Class mrTree1
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Holds every clsNodeData keyed by the string of its NodeNumber; insertion order is also
    ''' render order.
    ''' </summary>
    Dim NodeCollection As New Collection
    Dim NodeCount As Long = 0
    ''' <summary>
    ''' Running count of stored nodes; it gives each node its 1-based NodeNumber.
    ''' </summary>
    Dim NodeCountDiv As Long = 0
    Dim _Merror As String
    Dim _Messages As String


    ''This function create Actully Tree form given data
    ''@parameters pECtrlType -> Ectrl Type
    '''	IN
    ''	OUT
    Sub BuildTree(ByVal pECtrlType)
        ''************************************************************
        ''This function create Actully Tree form given data
        ''@parameters pECtrlType -> Ectrl Type
        ''	IN
        ''	OUT
        ''*************************************************************

        Dim i As Integer
        ' The run of &nbsp; entities that indents the current child, one per NodePrefixSpaces.
        Dim PrestchrNodeValue As String
        ' Level of the last root or leaf written; nodes that follow compare against it to know how
        ' many divs to close.
        Dim curLevel As Integer
        ' Key of the root currently being written, matched against each node's NodeRootParentKey.
        Dim PrentKey As String
        Dim EndchrcurLevel As String

        ' One pass in insertion order: closing tags for the previous branch come first, then the
        ' node's own markup.
        For Each NodeData2 As clsNodeData In NodeCollection
            ''putting a div end tag
            If NodeData2.NodeNumber <> 1 And PrentKey = NodeData2.NodeRootParentKey And curLevel > NodeData2.NodeLevel Then
                ' Closes the divs between the deeper level and this one. For example, curLevel 4
                ' and a node at level 2 gives i = 3 only, so one closing tag; a difference of 1
                ' writes nothing here.
                If curLevel - NodeData2.NodeLevel > 1 Then
                    For i = curLevel - 1 To NodeData2.NodeLevel + 1 Step -1
                        TreeCode = TreeCode & "</div>"
                    Next
                End If
            ElseIf NodeData2.NodeType = mrNodeType.mrParent And NodeData2.NodeNumber <> 1 Then
                ' A new root closes the remaining nested divs of the previous root, from
                ' curLevel-1 down to level 3. With curLevel 4 that is one tag, and the line below
                ' adds one more for the previous root's own div.
                For i = curLevel - 1 To NodeData2.NodeLevel + 2 Step -1
                    TreeCode = TreeCode & "</div>"
                Next
            End If

            ' Closes the previous root's hidden div before the next root starts.
            If NodeData2.NodeType = mrNodeType.mrParent And NodeData2.NodeNumber <> 1 Then
                TreeCode = TreeCode & "</div>"
            End If
            ' Only mrParent nodes with an empty parent key are drawn as roots.
            If NodeData2.NodeType = mrNodeType.mrParent And NodeData2.NodeParentKey = "" Then
                ' The i, a and d prefixes give each node's image, label and div separate ids built
                ' from the same key; the key also goes through BPAMSCommon.ScriptText into the
                ' script string literal.
                TreeCode = TreeCode & "<img style=cursor:hand src ='../../library/Tree/Plus.gif' id = 'i" & HtmlText(NodeData2.NodeKey) & "' border = 0 " & " onclick = " & Chr(34) & "javascript:NodeClick('" & BPAMSCommon.ScriptText(NodeData2.NodeKey) & "','P')" & Chr(34) & ">"
                ' "1" gives checkboxes; any other value gives radio buttons, which share the name
                ' chkGroups and so form one group where only one can be chosen.
                If pECtrlType = "1" Then
                    ' The value joins key and text with the #$# separator, so one field carries
                    ' both.
                    TreeCode = TreeCode & "<input type=checkbox id='chkGroups' value = '" & HtmlText(NodeData2.NodeKey & "#$#" & NodeData2.NodeValue) & "'>"
                Else
                    TreeCode = TreeCode & "<input type=radio name='chkGroups' value = '" & HtmlText(NodeData2.NodeKey & "#$#" & NodeData2.NodeValue) & "'>"
                End If
                TreeCode = TreeCode & "<span style = " & Chr(34) & "cursor:hand;COLOR: #3366ff; FONT-FAMILY: Arial" & Chr(34) & " onclick = " & Chr(34) & "javascript:NodeClick('" & BPAMSCommon.ScriptText(NodeData2.NodeKey) & "','P')" & CStr(Chr(34)) & " id='a" & HtmlText(NodeData2.NodeKey) & "'>" & HtmlText(NodeData2.NodeValue) & "</span><br>"
                ' The root's children are written inside this div, which starts hidden and is
                ' closed later by the closing-tag logic.
                TreeCode = TreeCode & "<div id = 'd" & HtmlText(NodeData2.NodeKey) & "' style = " & Chr(34) & "display:none" & Chr(34) & ">"
                PrentKey = NodeData2.NodeKey
                curLevel = NodeData2.NodeLevel
                NodeData2.NodeWritten = True
            End If

            ' A child with children of its own is drawn as an expandable branch; one without is a
            ' leaf.
            If NodeData2.NodeType = mrNodeType.mrChild Then
                ''checking if child has a  child then code in if condition
                If ChildExists(NodeData2.NodeKey) Then
                    ''writing tree start
                    PrestchrNodeValue = ""
                    ' Example: NodePrefixSpaces 7 produces seven &nbsp; entities.
                    For i = 0 To NodeData2.NodePrefixSpaces - 1
                        PrestchrNodeValue = PrestchrNodeValue & "&nbsp;"
                    Next
                    TreeCode = TreeCode & PrestchrNodeValue & "<img style=cursor:hand src = '../../library/Tree/Plus.gif' id = 'i" & HtmlText(NodeData2.NodeKey) & "' border = 0 " & " onclick = " & Chr(34) & "javascript:NodeClick('" & BPAMSCommon.ScriptText(NodeData2.NodeKey) & "','P')" & Chr(34) & ">" & _
                    "<span style = " & Chr(34) & "cursor:hand;COLOR: #ff3333; FONT-FAMILY: Arial" & Chr(34) & " onclick = " & Chr(34) & "javascript:NodeClick('" & BPAMSCommon.ScriptText(NodeData2.NodeKey) & "','P')" & Chr(34) & " id='a" & HtmlText(NodeData2.NodeKey) & "'>"

                    If pECtrlType = "1" Then
                        TreeCode = TreeCode & PrestchrNodeValue & "<input type=checkbox id='chkGroups' value = '" & HtmlText(NodeData2.NodeKey & "#$#" & NodeData2.NodeValue) & "'>"
                    Else
                        TreeCode = TreeCode & PrestchrNodeValue & "<input type=radio name='chkGroups' value = '" & HtmlText(NodeData2.NodeKey & "#$#" & NodeData2.NodeValue) & "'>"
                    End If
                    TreeCode = TreeCode & HtmlText(NodeData2.NodeValue) & "</span><br>"
                    ' Opens the hidden div that will hold this branch's children; curLevel is not
                    ' changed for branches.
                    TreeCode = TreeCode & "<div id = 'd" & HtmlText(NodeData2.NodeKey) & "' style = " & Chr(34) & "display:none" & Chr(34) & ">"

                    NodeData2.NodeWritten = True
                Else
                    ' The leaf is flagged as written before retdivEndTag runs, so the scan does
                    ' not count it as a sibling still to come.
                    NodeData2.NodeWritten = True
                    PrestchrNodeValue = ""
                    For i = 0 To NodeData2.NodePrefixSpaces - 1
                        PrestchrNodeValue = PrestchrNodeValue & "&nbsp;"
                    Next
                    If pECtrlType = "1" Then
                        TreeCode = TreeCode & PrestchrNodeValue & "<input type=checkbox id='chkGroups' value = '" & HtmlText(NodeData2.NodeKey & "#$#" & NodeData2.NodeValue) & "'>"
                    Else
                        TreeCode = TreeCode & PrestchrNodeValue & "<input type=radio name='chkGroups' value = '" & HtmlText(NodeData2.NodeKey & "#$#" & NodeData2.NodeValue) & "'>"
                    End If
                    TreeCode = TreeCode & "<span style = " & Chr(34) & "cursor:hand;COLOR: #ff3333; FONT-FAMILY: Arial" & Chr(34) & " onclick = " & Chr(34) & "javascript:NodeClick('" & BPAMSCommon.ScriptText(NodeData2.NodeKey) & "','C')" & Chr(34) & " id='a" & HtmlText(NodeData2.NodeKey) & "'>" & HtmlText(NodeData2.NodeValue) & "</span><br>"
                    ' Leaves update curLevel (roots reset it), which the next node uses to close deeper divs.
                    curLevel = NodeData2.NodeLevel
                    ' Level-2 leaves sit directly in the root's div, which is closed when the next
                    ' root starts or after the loop.
                    If Not NodeData2.NodeLevel = 2 Then
                        EndchrcurLevel = retdivEndTag(NodeData2.NodeLevel, PrentKey, NodeData2.NodeParentKey)
                        If Not EndchrcurLevel = "" Then
                            TreeCode = TreeCode & EndchrcurLevel
                        End If
                    End If
                End If
            End If
        Next

        ' Closes the last root's div.
        TreeCode = TreeCode & "</div>"
        Response.Write(TreeCode)
    End Sub

    ''' <summary>
    ''' Null becomes an empty string; apostrophes end up as &amp;#39; so a value cannot close the
    ''' single-quoted attributes it is placed in.
    ''' </summary>
    Private Function HtmlText(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return System.Web.HttpUtility.HtmlEncode(s).Replace("'", "&#39;")
    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Set by AddNodeDiv when a key is repeated or adding throws.
    ''' </summary>
    Property Errors()
        Get
            Return _Merror
        End Get
        Set(ByVal Value)
            _Merror = Value
        End Set
    End Property

    Property Messages()
        Get
            Return _Messages
        End Get
        Set(ByVal Value)
            _Messages = Value
        End Set
    End Property


#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private designerPlaceholderDeclaration As System.Object


#End Region

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        ' Starting indentation: roots are indented by 2 spaces.
        NodeLeftSpaces = 2
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Accumulates the markup; it starts as Nothing, and concatenating Nothing gives a string.
    ''' </summary>
    Private TreeCode
    ''' <summary>
    ''' Linear, case-insensitive search over all stored keys.
    ''' </summary>
    Private Function CheckIfKeyExists(ByVal nodeK As String) As Boolean
        ''************************************************************
        ''This function checks whether nodekey exists
        ''@parameters nodeK -> node key
        ''	IN
        ''	OUT
        ''*************************************************************

        Dim DataObj As clsNodeData

        For Each DataObj In NodeCollection
            If UCase(DataObj.NodeKey) = UCase(nodeK) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the stored node, or Nothing with Errors set when the key is repeated or an exception
    ''' occurs. The parent must already be stored for level and indentation to be derived from it.
    ''' </summary>
    Public Function AddNodeDiv(ByVal NodeText As String, ByVal NodeType As mrNodeType, ByVal NodeKey As String, Optional ByVal ParentKey As String = "") As clsNodeData
        ''************************************************************
        ''This function create  Add Node Div to Tree
        ''@parameters NodeText -> node text
        ''			  NodeType -> node type
        ''			  NodeKey -> Key for the node
        ''			  ParentKey -> Parent of node
        ''	IN
        ''	OUT
        ''*************************************************************

        Dim DataObj As clsNodeData

        Try
            DataObj = New clsNodeData
            ' A root resets indentation and becomes the root key for every node added after it
            ' until the next root.
            If ParentKey = "" Then
                NodeLeftSpaces = 2  ''setting the root node spaces to 2
                DataObj.NodeLevel = 1  ''setting node level one when parent key is empty
                curParKey = NodeKey
            End If
            ' Only non-root keys are checked for duplicates.
            If CheckIfKeyExists(NodeKey) And Not ParentKey = "" Then
                Errors = "Key Already Exixts"
                Exit Function
            End If

            If NodeType = mrNodeType.mrChild Then
                setNodeSpaces(ParentKey)
                ' Example: a parent at level 2 gives level 3. An unknown parent makes SetLevel
                ' return 0, so the child gets level 1.
                DataObj.NodeLevel = SetLevel(ParentKey) + 1
            End If
            ' The counter moves only after the checks pass, so NodeNumber 1 is always the first
            ' stored node, which BuildTree treats specially.
            NodeCountDiv = NodeCountDiv + 1   ''applicable to divs functions only
            DataObj.NodeValue = NodeText
            DataObj.NodeType = NodeType
            DataObj.NodeKey = NodeKey
            DataObj.NodeParentKey = ParentKey
            DataObj.NodeNumber = NodeCountDiv
            ' Takes the most recently added root's key, so a child is grouped under whichever root
            ' was added last.
            DataObj.NodeRootParentKey = curParKey
            DataObj.NodePrefixSpaces = CInt(NodeLeftSpaces)
            AddNodeDiv = DataObj
            ' Keys are unique numbers, so the collection key never collides.
            NodeCollection.Add(DataObj, CStr(NodeCountDiv), Nothing, Nothing)
        Catch ex As Exception
            Errors = ex.Message
        End Try

    End Function





    Private Property PrevParentKey()
        Get
            Return _PrevParentKey
        End Get
        Set(ByVal Value)
            _PrevParentKey = Value
        End Set
    End Property

    ''' <summary>
    ''' True when any stored node names srcKey as its parent, compared without regard to case.
    ''' </summary>
    Private Function ChildExists(ByVal srcKey As String) As Boolean
        ''************************************************************
        ''This function  check the existing child
        ''@parameters srcKey -> key for source node
        ''	IN
        ''	OUT
        ''*************************************************************

        Dim DataObj As clsNodeData

        For Each DataObj In NodeCollection
            If UCase(DataObj.NodeParentKey) = UCase(srcKey) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the level of the matching node, or 0 when none matches.
    ''' </summary>
    Private Function SetLevel(ByVal parentKey As String) As Integer
        ''************************************************************
        ''This function  sets the level for the node
        ''@parameters srcKey -> key for node
        ''	IN
        ''	OUT
        ''*************************************************************

        Dim DataObj As clsNodeData

        For Each DataObj In NodeCollection
            If UCase(DataObj.NodeKey) = UCase(parentKey) Then
                Return DataObj.NodeLevel
            End If
        Next
    End Function
    ''' <summary>
    ''' Indents a child 5 spaces past its parent, so a root at 2 gives children at 7 and
    ''' grandchildren at 12. When the parent is not found, NodeLeftSpaces keeps its previous value.
    ''' </summary>
    Private Function setNodeSpaces(ByVal pkey As String)
        Dim DataObj As clsNodeData

        For Each DataObj In NodeCollection
            If UCase(DataObj.NodeKey) = UCase(pkey) Then
                ''transfer ur 'id' existing spaces to number of spaces UP AGAIN
                NodeLeftSpaces = DataObj.NodePrefixSpaces + 5
                Exit Function
            End If
        Next
        setNodeSpaces = False
    End Function

    Dim _NodeLeftSpaces As Integer
    Dim _PrevParentKey As Integer
    Dim curParKey As String

    Private Property NodeLeftSpaces()
        Get
            Return _NodeLeftSpaces
        End Get
        Set(ByVal Value)
            _NodeLeftSpaces = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns one closing div when no unwritten node of level ndLvl with the same parent remains,
    ''' and an empty string while such a sibling is still to come. The scan stops at the first unwritten
    ''' node whose root differs, and then still returns the closing tag.
    ''' </summary>
    Private Function retdivEndTag(ByVal ndLvl As Integer, ByVal NodeRootParentKey As String, ByVal NodeParentKey As String) As String
        ''************************************************************
        ''This function returns div Tags
        ''@parameters ndLvl
        ''			  NodeRootParentKey 
        ''			 NodeParentKey
        ''	IN
        ''	OUT
        ''*************************************************************

        Dim DataObj As clsNodeData
        Dim i As Integer
        retdivEndTag = ""
        ' Runs exactly once, with i equal to ndLvl.
        For i = ndLvl To ndLvl
            For Each DataObj In NodeCollection
                ' Unwritten nodes are those after the current one, so reaching one from another
                ' root ends the search.
                If Not UCase(DataObj.NodeRootParentKey) = UCase(NodeRootParentKey) And Not DataObj.NodeWritten Then
                    Exit For
                End If
                If DataObj.NodeLevel = i And UCase(DataObj.NodeRootParentKey) = UCase(NodeRootParentKey) Then
                    ' Example: root R, child A, grandchildren a1 and a2. After a1 is written, a2
                    ' is unwritten with the same parent and level, so the result is empty. After
                    ' a2, no such node remains, so one tag closes A's div.
                    If Not DataObj.NodeWritten And DataObj.NodeParentKey = NodeParentKey Then
                        Exit Function
                    End If
                End If
            Next
            retdivEndTag = retdivEndTag + "</div>"
        Next

    End Function

    ''' <summary>
    ''' BuildTree draws mrParent nodes with no parent key as roots and mrChild nodes as branches or
    ''' leaves.
    ''' </summary>
    Enum mrNodeType
        mrParent = 1
        mrChild = 2

    End Enum

    ''' <summary>
    ''' One tree node. NodeType holds an mrNodeType value, and NodeWritten is set during BuildTree.
    ''' </summary>
    Class clsNodeData

        Public NodeValue As String

        Public NodeType As Integer
        Public NodeKey As String
        Public NodeParentKey As String
        Public NodeFullPath As String

        Public NodeLeft As Integer
        Public NodeTop As Integer

        Public NodeChildCount As Long
        Public NodeNumber As Long

        Public NodePrefixSpaces As Integer
        Public NodeWritten As Boolean
        Public NodeLevel As Long
        Public NodeRootParentKey As String

    End Class


End Class
