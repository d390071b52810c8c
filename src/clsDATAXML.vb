' Keeps one XML file in an MSXML DOM document so callers can load it, create or update elements by
' name, parent and identifying attribute, read element text, remove elements and write it back.
' Callers set XMLFilePath, then call LoadXML. Its success flag gates addNode, RemoveNode and
' SaveXML, and edits stay in memory until SaveXML writes them to the same path. GetNodeText reads
' the in-memory document without that check, while addAttribute goes through System.Xml against
' the file on disk. Every method except GetNodeText catches and discards errors, so a failing step
' ends the call silently.
Imports System.Web
Partial Public Class clsDATAXML

    ''' <summary>
    ''' Late-bound holder for the last element that addNode created with an identifying attribute.
    ''' </summary>
    Private objPerson
    Private objXML As New MSXML2.DOMDocument
    Private msXMLPath As String
    ''' <summary>
    ''' Reset to the document element at the start of addNode, GetNodeText and RemoveNode. addNode
    ''' may then narrow it to a child chosen by msRootNodeName.
    ''' </summary>
    Private objRoot As MSXML2.IXMLDOMElement
    Private mbFileExists As Boolean
    Dim rsPlotDetails As DataTable
    Dim rsBuildingDetails As DataTable
    Dim rsDiscretion As DataTable
    Dim rsAreaDetails As DataTable
    Dim rsBuildingDetailsBRARETEC As DataTable
    Dim rsPropoertyTax As DataTable

    Dim rsBuildingHead As DataTable
    Dim rsOccupationDetails As DataTable
    Dim rsBuildingFloorDetails As DataTable
    Dim rsResiFlatDetails As DataTable
    Dim rsShopsDetails As DataTable
    Dim rsOfficesDetails As DataTable
    Dim rsProfessionalOfficesDetails As DataTable

    ''' <summary>
    ''' When non-blank, addNode works under the direct child of the document element whose
    ''' upper-cased name equals this value. The value must therefore be upper case to match, and if
    ''' several children match, the last one wins.
    ''' </summary>
    Private msRootNodeName As String
    ''' <summary>
    ''' When non-blank, new ROOT-level nodes from addNode are inserted before the child of objRoot
    ''' whose upper-cased name equals this value.
    ''' </summary>
    Private msInsertBefore As String

    Public Function LoadXML()
        Try
            ' The flag is set from the result of the load, so addNode, RemoveNode and SaveXML run
            ' only after a successful LoadXML and do nothing otherwise. Load errors are swallowed.
            mbFileExists = False
            mbFileExists = objXML.load(msXMLPath)
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Setting the path does not reload anything. LoadXML, SaveXML and addAttribute read it at call
    ''' time.
    ''' </summary>
    Public Property XMLFilePath() As String
        Get
            Return msXMLPath
        End Get
        Set(ByVal Value As String)
            msXMLPath = Value
        End Set
    End Property
    ''' <summary>
    ''' Adds an element named psNodeName with text psNodeText, or replaces its text when a matching
    ''' element exists. A match is a direct child named psNodeName of a candidate parent. With psID
    ''' given, the first attribute of that child (pbIsChild) or of the parent must also equal psID.
    ''' Attributes are compared by position, not by name, so psElementAttributeName only affects
    ''' newly created elements.
    ''' </summary>
    Public Function addNode(ByVal psNodeName As String, ByVal psNodeText As String, Optional ByVal psParentNode As String = "ROOT", Optional ByVal psID As String = "NA", Optional ByVal pbIsChild As Boolean = False, Optional ByVal psParentNodeOfParent As String = "NA", Optional ByVal psAttributeOfParentNode As String = "NA", Optional ByVal psElementAttributeName As String = "Name")
        Try
            If Not mbFileExists Then Exit Function
            objRoot = objXML.documentElement
            Dim ln As Integer, i As Integer, j As Integer, l As Integer
            Dim objParentNode As MSXML2.IXMLDOMNode
            Dim objSubParentNode As MSXML2.IXMLDOMNode
            Dim objTargetParentNode As MSXML2.IXMLDOMNode
            Dim objSelectedNode As MSXML2.IXMLDOMNode
            Dim mlSelectedNodes As MSXML2.IXMLDOMNodeList
            Dim objAttribute As MSXML2.IXMLDOMAttribute
            Dim objNewNode As MSXML2.IXMLDOMNode
            Dim objNodeList As MSXML2.IXMLDOMNodeList
            Dim objRootNode As MSXML2.IXMLDOMNode
            Dim objInsertBefore As MSXML2.IXMLDOMNode

            If Not Len(Trim(msRootNodeName)) = 0 Then
                Dim objChildNode As MSXML2.IXMLDOMNode
                Dim objTmpRootNode As MSXML2.IXMLDOMNode
                For Each objChildNode In objRoot.childNodes
                    If UCase(objChildNode.nodeName) = msRootNodeName Then objTmpRootNode = objChildNode
                Next objChildNode

                objRoot = objTmpRootNode

            End If

            If Not Len(Trim(msInsertBefore)) = 0 Then
                Dim objChildNode As MSXML2.IXMLDOMNode
                For Each objChildNode In objRoot.childNodes
                    If UCase(objChildNode.nodeName) = msInsertBefore Then objInsertBefore = objChildNode
                Next objChildNode
            End If

            objNodeList = objRoot.getElementsByTagName(psParentNode)
            ' Candidate parents start as all descendants named psParentNode. Given
            ' psParentNodeOfParent, they become the children of that element whose first attribute
            ' equals psAttributeOfParentNode. If no attribute is given, they are all
            ' psParentNodeOfParent elements instead.
            If Not psParentNodeOfParent = "NA" Then
                objNodeList = objRoot.getElementsByTagName(psParentNodeOfParent)
                'all the nodes are returned
                'select the nodes with attribute
                For Each objSubParentNode In objNodeList
                    '- Select the subparent mode
                    If Not psAttributeOfParentNode = "NA" Then
                        'check this is the subparent node
                        If objSubParentNode.attributes.Item(0).text = psAttributeOfParentNode Then
                            objNodeList = objSubParentNode.childNodes
                        End If
                    End If
                Next objSubParentNode
            End If
            ' i acts as a found flag and becomes 1 once any match is seen.
            ln = objNodeList.length
            i = 0
            ' For ROOT only direct children of objRoot are checked and psID is ignored, so a
            ' second ROOT-level element with the same name is never created; its text is replaced
            ' instead.
            If psParentNode = "ROOT" Then
                objParentNode = objRoot
                For j = 0 To objParentNode.childNodes.length - 1
                    If objParentNode.childNodes.Item(j).nodeName = psNodeName Then 'check for the root node first
                        i = 1
                    End If
                Next j
            Else
                For l = 0 To ln - 1
                    objParentNode = objNodeList.Item(l)
                    For j = 0 To objParentNode.childNodes.length - 1
                        If objParentNode.childNodes.Item(j).nodeName = psNodeName Then
                            If Not psID = "NA" Then
                                If pbIsChild Then
                                    If objParentNode.childNodes.Item(j).attributes.Item(0).text = psID Then
                                        i = 1
                                        objSelectedNode = objParentNode.childNodes.Item(j)
                                    End If
                                Else
                                    If objParentNode.attributes.Item(0).text = psID Then
                                        i = 1
                                        objSelectedNode = objParentNode.childNodes.Item(j)
                                    End If
                                End If
                            Else
                                i = 1
                            End If
                        End If
                    Next j
                Next l
            End If
            ' Nothing matched, so a new element is created.
            If i = 0 Then
                If psParentNode = "ROOT" Then
                    objRootNode = objXML.createNode(1, psNodeName, "")
                    objRootNode.text = psNodeText
                    ' With psID, the element built above is replaced by a fresh one carrying only
                    ' the attribute, so psNodeText is not written. appendChild places it under the
                    ' document element, and insertBefore then moves it under objRoot.
                    If Not psID = "NA" Then
                        objPerson = objXML.createElement(psNodeName)
                        objPerson.setAttribute(psElementAttributeName, psID)
                        objRootNode = objXML.documentElement.appendChild(objPerson)
                    End If
                    If IsReference(objInsertBefore) Then
                        objRoot.insertBefore(objRootNode, objInsertBefore)
                    Else
                        ' Item at index length returns Nothing, so insertBefore appends the node
                        ' as the last child.
                        objRoot.insertBefore(objRootNode, objRoot.childNodes.Item(objRoot.childNodes.length))
                    End If
                Else
                    ' A child keyed by its own attribute goes under the first psParentNode in the
                    ' document and receives the attribute but no text.
                    If Not psID = "NA" And pbIsChild Then
                        objTargetParentNode = objRoot.getElementsByTagName(psParentNode).Item(0)
                        objPerson = objXML.createElement(psNodeName)
                        objPerson.setAttribute(psElementAttributeName, psID)
                        objRootNode = objXML.documentElement.appendChild(objPerson)
                        objNewNode = objTargetParentNode.appendChild(objRootNode)
                    Else
                        If Not psID = "NA" And Not pbIsChild Then 'in this case, the psID corresponds to a nodeattribute foor psParentNode
                            objTargetParentNode = objRoot.getElementsByTagName(psParentNode).Item(0)
                            If Not psParentNodeOfParent = "NA" AndAlso objSubParentNode IsNot Nothing Then System.Diagnostics.Debug.WriteLine(objSubParentNode.nodeName)
                            ' Prefers the psParentNode whose first attribute equals psID and
                            ' otherwise keeps the first one. Example:
                            ' addNode("Area","120","Plot","P1") with no Area under the Plot whose
                            ' first attribute is P1 appends <Area>120</Area> to that Plot.
                            For Each objSelectedNode In objRoot.getElementsByTagName(psParentNode)
                                If objSelectedNode.attributes.Item(0).text = psID Then
                                    objTargetParentNode = objSelectedNode
                                    Exit For
                                End If

                            Next objSelectedNode

                        Else
                            ' Without psID the target is the first psParentNode. If a sub-parent
                            ' is named, the target becomes the last child named psParentNode among
                            ' the selected sub-parent's children.
                            objTargetParentNode = objRoot.getElementsByTagName(psParentNode).Item(0)
                            If Not psParentNodeOfParent = "NA" Then
                                objNodeList = objRoot.getElementsByTagName(psParentNodeOfParent)
                                'all the nodes are returned
                                'select the nodes with attribute
                                For Each objSubParentNode In objNodeList
                                    '- Select the subparent mode
                                    If Not psAttributeOfParentNode = "NA" Then
                                        'check this is the subparent node
                                        If objSubParentNode.attributes.Item(0).text = psAttributeOfParentNode Then
                                            objNodeList = objSubParentNode.childNodes
                                        End If
                                    End If
                                Next objSubParentNode

                                For Each objSubParentNode In objNodeList
                                    If objSubParentNode.nodeName = psParentNode Then
                                        objTargetParentNode = objSubParentNode
                                    End If
                                Next objSubParentNode
                            End If

                        End If
                        ' The new element gets psNodeText and becomes the last child of the chosen
                        ' target.
                        objNewNode = objXML.createNode(1, psNodeName, "")
                        objNewNode.text = psNodeText
                        objNewNode = objTargetParentNode.appendChild(objNewNode)
                    End If
                End If
            Else
                ' An existing node only has its text replaced. When an ID matched, that node is
                ' updated; otherwise the first psNodeName anywhere under objRoot is updated.
                If objSelectedNode Is Nothing Then objSelectedNode = objRoot.getElementsByTagName(psNodeName).Item(0)
                objSelectedNode.text = psNodeText
            End If

        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Sets an attribute on the indexOfNode-th element named RootName, counted from zero in
    ''' document order, and saves straight to msXMLPath. This works on the file rather than objXML.
    ''' Call SaveXML first so pending edits are on disk, and call LoadXML afterwards, since a later
    ''' SaveXML would write objXML over the new attribute.
    ''' </summary>
    Public Sub addAttribute(ByVal RootName As String, ByVal AttributeName As String, ByVal AttributeValue As String, Optional ByVal indexOfNode As Integer = 0)
        'Example: 
        'i want to add AudienceNAme as an attribute to Audience 
        'addAttribute("Audience","Name","dte_from_user")
        Try
            ' The file is loaded and then copied through InnerXml into a second document, which is
            ' the one edited and saved.
            Dim objXMLOriginal As New System.Xml.XmlDocument
            Dim objXMLNew As System.Xml.XmlDocument
            objXMLOriginal.Load(msXMLPath)
            objXMLNew = New System.Xml.XmlDocument
            objXMLNew.LoadXml(objXMLOriginal.InnerXml)
            Dim nodeList As System.Xml.XmlNodeList = objXMLNew.GetElementsByTagName(RootName)
            Dim objNodeElement As System.Xml.XmlElement
            ' An index past the last match yields Nothing, and the resulting error is swallowed,
            ' leaving the file unchanged.
            objNodeElement = nodeList.Item(indexOfNode)
            objNodeElement.SetAttribute(AttributeName, AttributeValue)
            objXMLNew.Save(msXMLPath)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Looks only at direct children of the first descendant named psParentNode. Returns the text
    ''' of the last child named psNodeName, or an empty string if none exists. msAttributes receives
    ''' that child's first attribute text and is left as passed when the child has none.
    ''' </summary>
    Public Function GetNodeText(ByVal psNodeName As String, Optional ByVal psParentNode As String = "ROOT", Optional ByRef msAttributes As String = "") As String
        'returns the wanted value from the Node name passed
        GetNodeText = ""
        objRoot = objXML.documentElement
        Dim objSelectedNode As MSXML2.IXMLDOMNode
        Dim objParentNode As MSXML2.IXMLDOMNode
        Dim objSubParentNode As MSXML2.IXMLDOMNode
        Dim mlSelectedNodes As MSXML2.IXMLDOMNodeList
        Dim ln As Integer, i As Integer
        mlSelectedNodes = objRoot.getElementsByTagName(psParentNode)
        ln = mlSelectedNodes.length
        If ln > 0 Then
            objParentNode = mlSelectedNodes.Item(0)
            For i = 0 To objParentNode.childNodes.length - 1
                objSubParentNode = objParentNode.childNodes.Item(i)
                If objSubParentNode.nodeName = psNodeName Then
                    GetNodeText = objSubParentNode.text
                    If objSubParentNode.attributes.length > 0 Then
                        msAttributes = objSubParentNode.attributes.Item(0).text
                    End If
                End If
            Next i
        End If
    End Function
    ''' <summary>
    ''' Detaches the first descendant named psNodeName in document order, in memory only until
    ''' SaveXML. If no such node exists, the error is swallowed and nothing changes.
    ''' </summary>
    Public Function RemoveNode(ByVal psNodeName As String)
        Dim objNodeDeleted As MSXML2.IXMLDOMNode
        Try
            If Not mbFileExists Then Exit Function
            objRoot = objXML.documentElement
            objNodeDeleted = objRoot.getElementsByTagName(psNodeName).Item(0)
            Dim objParent As MSXML2.IXMLDOMNode
            objParent = objNodeDeleted.parentNode
            objNodeDeleted = objParent.removeChild(objNodeDeleted)
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Writes the whole in-memory document over msXMLPath, including every addNode and RemoveNode
    ''' change since LoadXML.
    ''' </summary>
    Public Function SaveXML()
        Try
            If Not mbFileExists Then Exit Function
            objXML.save(msXMLPath)
        Catch ex As Exception
        End Try
    End Function
    
    Private dtPaymentDetailsBRARETEC As DataTable
End Class
