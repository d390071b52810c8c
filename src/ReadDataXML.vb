' Turns the nodes of an XML document whose root is INWARDINFO into a DataTable of string columns,
' and reads a scrutiny date and time from the same kind of document. The table is built in two
' passes over a freshly loaded document. The column pass reads only the first node that matches
' the given path and collects column names into a list, and the one-argument CreatersCommonDetails
' then makes a table from that list in the rsCommonDetails field. The data pass adds one row per
' matching node to that same field, so it must run after the column pass. Up to four ancestor
' levels of each node can add columns for that ancestor's text and attributes.
Imports System.Xml.XPath
Imports System.Xml
Imports System.Web.Caching
Imports BPAMS.Common.fnCommon

Public Class ReadDataXML
#Region " Declarations "
    ''' <summary>
    ''' Shared by both passes: the one-argument CreatersCommonDetails replaces it with a new table,
    ''' and dtCommonDetailsData fills and returns it. Two calls running at once on one instance
    ''' would work on the same table.
    ''' </summary>
    Private rsCommonDetails As DataTable
#End Region

#Region " Common Details "
    ''' <summary>
    ''' Loads the file, builds the columns, then fills the rows. Each level is given by a count, an
    ''' inner-text flag and an attributes flag. A count of -1 turns the level off, 0 means the
    ''' node's parent, and n means n steps above the parent. Levels one and two default to 0 here,
    ''' not -1, so they are on but add nothing unless a flag is set. With their flags off, the
    ''' node's own values are still written. Errors from either pass reach the caller.
    ''' </summary>
    Public Function returnCommonDetailsDatatable(ByVal sDataXMLPath As String, ByVal sConnectedNode As String, Optional ByVal piParentNodeCount As Integer = 0, Optional ByVal bExtraInnerText As Boolean = False, Optional ByVal bExtraAttributes As Boolean = False, Optional ByVal pi2ParentNodeCount As Integer = 0, Optional ByVal b2ExtraInnerText As Boolean = False, Optional ByVal b2ExtraAttributes As Boolean = False, Optional ByVal pi3ParentNodeCount As Integer = -1, Optional ByVal b3ExtraInnerText As Boolean = False, Optional ByVal b3ExtraAttributes As Boolean = False, Optional ByVal pi4ParentNodeCount As Integer = -1, Optional ByVal b4ExtraInnerText As Boolean = False, Optional ByVal b4ExtraAttributes As Boolean = False)
        Dim fnTable As DataTable = New DataTable
        Dim m_xmld As XmlDocument = New XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities that the file refers to.
        m_xmld.XmlResolver = Nothing
        m_xmld.Load(sDataXMLPath)
        ' Must come before the data pass, because it creates the table that dtCommonDetailsData
        ' fills. Both get the same level arguments so that the cells written match the columns
        ' made.
        CreatersCommonDetails(m_xmld, sConnectedNode, piParentNodeCount, bExtraInnerText, bExtraAttributes, pi2ParentNodeCount, b2ExtraInnerText, b2ExtraAttributes, pi3ParentNodeCount, b3ExtraInnerText, b3ExtraAttributes, pi4ParentNodeCount, b4ExtraInnerText, b4ExtraAttributes)
        fnTable = dtCommonDetailsData(m_xmld, sConnectedNode, piParentNodeCount, bExtraInnerText, bExtraAttributes, pi2ParentNodeCount, b2ExtraInnerText, b2ExtraAttributes, pi3ParentNodeCount, b3ExtraInnerText, b3ExtraAttributes, pi4ParentNodeCount, b4ExtraInnerText, b4ExtraAttributes)
        returnCommonDetailsDatatable = fnTable
    End Function

    ''' <summary>
    ''' Returns 1 January 1900 when the file cannot be loaded or no date or time is found. A load
    ''' failure is caught silently by the outer Try, while a missing date or time element is logged
    ''' and the other part is still tried.
    ''' </summary>
    Public Function ReadScrutinyDate(ByVal sDataXMLPath As String) As Date
        Dim dtScrutinyDate As Date = CDate("01/01/1900")
        Dim sScrutinyDate As String = ""
        Try
            Dim fnTable As New DataTable
            Dim m_xmld As New XmlDocument
            Dim info As XmlNodeList
            Dim m_node As XmlNode
            Dim nodevalue As String
            m_xmld.XmlResolver = Nothing
            m_xmld.Load(sDataXMLPath)
            Try
                ' Item(0) is Nothing when no SCRUTINY_DATE element exists, so the loop throws and
                ' the catch below logs it. Only the first match is read. Its child nodes, normally
                ' a single text node named #text, are scanned, and the last non-blank one wins.
                info = m_xmld.SelectNodes("/INWARDINFO/AUTODCR_CHECKS/SCRUTINY_DATE")
                For Each m_node In info.Item(0).ChildNodes
                    nodevalue = m_node.Name
                    If nodevalue.Trim <> "" Then
                        nodevalue = m_node.InnerText
                        If nodevalue.Trim <> "" Then
                            ' Dashes become slashes before convertdate, so a value written as
                            ' dd-mm-yyyy is passed as dd/mm/yyyy.
                            sScrutinyDate = convertdate(m_node.InnerText.Replace("-", "/"))
                        End If
                    End If
                Next
            Catch ex As Exception
                RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMS.Common", "Read Data XML", "ReadScrutinyDate", "Date Not found")
            End Try
            Try
                info = m_xmld.SelectNodes("/INWARDINFO/AUTODCR_CHECKS/SCRUTINY_TIME")
                For Each m_node In info.Item(0).ChildNodes
                    nodevalue = m_node.Name
                    If nodevalue.Trim <> "" Then
                        nodevalue = m_node.InnerText
                        If nodevalue.Trim <> "" Then
                            ' The time is appended after a space, with dashes turned into colons:
                            ' 10-30-00 becomes 10:30:00. It is appended even when no date was
                            ' found, which leaves a string that starts with a space.
                            sScrutinyDate = sScrutinyDate & " " & m_node.InnerText.ToString.Replace("-", ":")
                        End If
                    End If
                Next
            Catch ex As Exception
                RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMS.Common", "Read Data XML", "ReadScrutinyDate", "Time Not found")
            End Try
        Catch ex As Exception
        End Try
        ' CDate runs outside every Try. Text it cannot parse throws InvalidCastException to the
        ' caller instead of falling back to the default.
        If sScrutinyDate <> "" Then dtScrutinyDate = CDate(sScrutinyDate)
        Return dtScrutinyDate
    End Function

    '---- Create Common Details Table Create ----
    Private Sub CreatersCommonDetails(ByVal m_xmld As XmlDocument, ByVal sConnectedNode As String, Optional ByVal piParentNodeCount As Integer = -1, Optional ByVal bExtraInnerText As Boolean = False, Optional ByVal bExtraAttributes As Boolean = False, Optional ByVal pi2ParentNodeCount As Integer = -1, Optional ByVal b2ExtraInnerText As Boolean = False, Optional ByVal b2ExtraAttributes As Boolean = False, Optional ByVal pi3ParentNodeCount As Integer = -1, Optional ByVal b3ExtraInnerText As Boolean = False, Optional ByVal b3ExtraAttributes As Boolean = False, Optional ByVal pi4ParentNodeCount As Integer = -1, Optional ByVal b4ExtraInnerText As Boolean = False, Optional ByVal b4ExtraAttributes As Boolean = False)
        ' Collects column names into myAL from the first node that matches /INWARDINFO/ plus
        ' sConnectedNode. The Exit For at the end of the loop means later nodes never add columns.
        ' Names go in this order: ancestor columns for levels one to four, then the node's own
        ' attribute columns, then its children's columns. With no match the list stays empty and
        ' the table gets no columns.
        Try
            Dim fnTable As DataTable
            Dim info As XmlNodeList
            Dim m_node As XmlNode
            Dim iParentNode As XmlNode
            Dim iParentNode2 As XmlNode
            Dim iParentNode3 As XmlNode
            Dim iParentNode4 As XmlNode
            Dim myAL As New ArrayList
            myAL.Clear()
            ' sConnectedNode is appended to the XPath unchanged, so it may hold several steps or a
            ' predicate.
            info = m_xmld.SelectNodes("/INWARDINFO/" & sConnectedNode)
            For Each m_node In info
                If piParentNodeCount <> -1 Then
                    If bExtraInnerText = True Or bExtraAttributes = True Then
                        ' The walk starts at the parent and climbs piParentNodeCount more steps,
                        ' so 0 gives the parent and 2 gives the great-grandparent. Climbing past
                        ' the document node yields Nothing, and the next member access throws
                        ' NullReferenceException, which is rethrown.
                        iParentNode = m_node.ParentNode
                        If piParentNodeCount > 0 Then
                            For kc As Integer = 0 To piParentNodeCount - 1
                                iParentNode = iParentNode.ParentNode
                            Next
                        End If
                    End If
                    If bExtraInnerText = True Then
                        ' Inner-text mode adds one column named after the ancestor itself, for
                        ' example BUILDING.
                        myAL.Add(iParentNode.Name)
                    End If
                    If bExtraAttributes = True Then
                        Dim Jjk As Integer = iParentNode.Attributes.Count
                        For jk As Integer = 0 To Jjk - 1
                            ' Attribute columns join the ancestor name and the attribute name with
                            ' no separator, so an ancestor <BUILDING id="2"> gives the column
                            ' BUILDINGid.
                            myAL.Add(iParentNode.Name & iParentNode.Attributes(jk).Name)
                        Next
                    End If
                End If
                ' Levels two to four repeat the level-one steps with their own count and flags.
                ' Each climbs from the node's parent on its own, so two levels with the same count
                ' reach the same ancestor and produce duplicate names, which the table step drops.
                If pi2ParentNodeCount <> -1 Then
                    If b2ExtraInnerText = True Or b2ExtraAttributes = True Then
                        iParentNode2 = m_node.ParentNode
                        If pi2ParentNodeCount > 0 Then
                            For kc As Integer = 0 To pi2ParentNodeCount - 1
                                iParentNode2 = iParentNode2.ParentNode
                            Next
                        End If
                    End If
                    If b2ExtraInnerText = True Then
                        myAL.Add(iParentNode2.Name)
                    End If
                    If b2ExtraAttributes = True Then
                        Dim Jjk As Integer = iParentNode2.Attributes.Count
                        For jk As Integer = 0 To Jjk - 1
                            myAL.Add(iParentNode2.Name & iParentNode2.Attributes(jk).Name)
                        Next
                    End If
                End If
                If pi3ParentNodeCount <> -1 Then
                    If b3ExtraInnerText = True Or b3ExtraAttributes = True Then
                        iParentNode3 = m_node.ParentNode
                        If pi3ParentNodeCount > 0 Then
                            For kc As Integer = 0 To pi3ParentNodeCount - 1
                                iParentNode3 = iParentNode3.ParentNode
                            Next
                        End If
                    End If
                    If b3ExtraInnerText = True Then
                        myAL.Add(iParentNode3.Name)
                    End If
                    If b3ExtraAttributes = True Then
                        Dim Jjk As Integer = iParentNode3.Attributes.Count
                        For jk As Integer = 0 To Jjk - 1
                            myAL.Add(iParentNode3.Name & iParentNode3.Attributes(jk).Name)
                        Next
                    End If
                End If
                If pi4ParentNodeCount <> -1 Then
                    If b4ExtraInnerText = True Or b4ExtraAttributes = True Then
                        iParentNode4 = m_node.ParentNode
                        If pi4ParentNodeCount > 0 Then
                            For kc As Integer = 0 To pi4ParentNodeCount - 1
                                iParentNode4 = iParentNode4.ParentNode
                            Next
                        End If
                    End If
                    If b4ExtraInnerText = True Then
                        myAL.Add(iParentNode4.Name)
                    End If
                    If b4ExtraAttributes = True Then
                        Dim Jjk As Integer = iParentNode4.Attributes.Count
                        For jk As Integer = 0 To Jjk - 1
                            myAL.Add(iParentNode4.Name & iParentNode4.Attributes(jk).Name)
                        Next
                    End If
                End If
                ' The node's own attribute and child columns come after all ancestor columns.
                setCreateColumn(m_node, myAL)
                Exit For
            Next
            ' Calls the one-argument overload, which replaces rsCommonDetails with a new table
            ' built from myAL.
            CreatersCommonDetails(myAL)
            fnTable = rsCommonDetails
        Catch Exp As Exception
            Throw
        End Try
    End Sub
    '---- Create Common Details Table Create ----
    '---- Create Common Details Columns ---
    Private Sub setCreateColumn(ByVal m_node As XmlNode, ByVal myAL As ArrayList)
        Dim J As Integer
        Dim I As Integer
        Dim sTagName As String
        Dim sNodeName As String
        Dim info As Object
        Dim Jc As Integer
        Dim Jk As Integer
        sTagName = m_node.Name

        ' The node's attributes become columns named tag name plus attribute name. Then each child
        ' element adds its attribute columns, followed by a column named after the child. For
        ' <PLOT id="1"><AREA unit="sqm">120</AREA></PLOT> the names are PLOTid, AREAunit and AREA.
        ' The node's own name gets no column.
        J = m_node.Attributes.Count
        For Jk = 0 To J - 1
            myAL.Add(sTagName & m_node.Attributes(Jk).Name)
        Next

        For Each info In m_node
            ' Text, comment and other non-element children have Attributes = Nothing and are
            ' skipped. Because info is declared As Object, these members are resolved late-bound
            ' at run time.
            If info.Attributes Is Nothing Then Continue For
            I = info.Attributes.Count
            For Jc = 0 To I - 1
                myAL.Add(info.Name & info.Attributes(Jc).Name)
            Next
            sNodeName = info.Name
            ' A repeated child name adds the same name again, and the table step ignores the
            ' repeat.
            myAL.Add(sNodeName)
        Next
    End Sub
    '---- Create Common Details Columns ---
    '---- Create Common Details Table ----
    Private Sub CreatersCommonDetails(ByVal myAL As ArrayList)
        ' Builds rsCommonDetails from the list in order, with every column typed String.
        Try
            ' A new table is made on each call, so columns from an earlier load never carry over.
            rsCommonDetails = New DataTable
            Dim Jc As Integer
            For Jc = 0 To myAL.Count - 1
                Try
                    ' A name that already exists raises DuplicateNameException, which skips only
                    ' that entry. Any other error ends the loop at the outer catch and keeps the
                    ' columns added so far.
                    rsCommonDetails.Columns.Add(New DataColumn(myAL.Item(Jc).ToString(), System.Type.GetType("System.String")))
                Catch DuplicateNameException As DuplicateNameException
                    'Just avoid duplicate columns 
                End Try
            Next
        Catch Exp As Exception
        End Try
    End Sub
    '---- Create Common Details Table ----
    '---- Create Common Details Table Data ----
    Private Function dtCommonDetailsData(ByVal m_xmld As XmlDocument, ByVal sConnectedNode As String, Optional ByVal piParentNodeCount As Integer = -1, Optional ByVal bExtraInnerText As Boolean = False, Optional ByVal bExtraAttributes As Boolean = False, Optional ByVal pi2ParentNodeCount As Integer = -1, Optional ByVal b2ExtraInnerText As Boolean = False, Optional ByVal b2ExtraAttributes As Boolean = False, Optional ByVal pi3ParentNodeCount As Integer = -1, Optional ByVal b3ExtraInnerText As Boolean = False, Optional ByVal b3ExtraAttributes As Boolean = False, Optional ByVal pi4ParentNodeCount As Integer = -1, Optional ByVal b4ExtraInnerText As Boolean = False, Optional ByVal b4ExtraAttributes As Boolean = False) As DataTable
        ' Adds one row per matching node, in document order, to the table the column pass made. On
        ' a fresh instance where the column pass has not run, .NewRow fails on Nothing and the
        ' error is rethrown. Columns exist only for what the first node had. A later node whose
        ' ancestor or own attribute has no column makes the assignment throw ArgumentException,
        ' which ends the whole call.
        Try
            Dim info As XmlNodeList
            Dim m_node As XmlNode
            Dim iParentNode As XmlNode
            Dim iParentNode2 As XmlNode
            Dim iParentNode3 As XmlNode
            Dim iParentNode4 As XmlNode
            Dim rowData As DataRow
            info = m_xmld.SelectNodes("/INWARDINFO/" & sConnectedNode)
            With rsCommonDetails
                For Each m_node In info
                    ' Cells that are never written stay DBNull, so a column a node lacks reads as
                    ' DBNull, not as an empty string.
                    rowData = .NewRow()
                    rowData.BeginEdit()
                    ' Each level is checked on its own, as in the column step.
                    If piParentNodeCount <> -1 Then
                        If bExtraInnerText = True Or bExtraAttributes = True Then
                            ' Same ancestor walk as the column pass: the parent, then
                            ' piParentNodeCount more steps up.
                            iParentNode = m_node.ParentNode
                            If piParentNodeCount > 0 Then
                                For kc As Integer = 0 To piParentNodeCount - 1
                                    iParentNode = iParentNode.ParentNode
                                Next
                            End If
                        End If
                        ' The cell gets the ancestor's InnerText, which joins the text of all its
                        ' descendants, so the node's own text appears inside it. Both branches
                        ' store the same string, and an empty text is stored as an empty string,
                        ' not DBNull.
                        If bExtraInnerText = True Then
                            If iParentNode.InnerText <> "" Then
                                rowData(iParentNode.Name) = iParentNode.InnerText
                            Else
                                rowData(iParentNode.Name) = ""
                            End If
                        Else
                            ' SetCommonValues runs once for each turned-off flag of an active
                            ' level, plus once when level one is -1. Repeated calls write the same
                            ' cells with the same values.
                            SetCommonValues(m_node, rowData)
                        End If
                        If bExtraAttributes = True Then
                            Dim Jjk As Integer = iParentNode.Attributes.Count
                            For jk As Integer = 0 To Jjk - 1
                                If iParentNode.Attributes(jk).Value <> "" Then
                                    rowData(iParentNode.Name & iParentNode.Attributes(jk).Name) = iParentNode.Attributes(jk).Value
                                Else
                                    rowData(iParentNode.Name & iParentNode.Attributes(jk).Name) = ""
                                End If
                            Next
                        Else
                            SetCommonValues(m_node, rowData)
                        End If
                    Else
                        SetCommonValues(m_node, rowData)
                    End If
                        ' Levels two to four follow the level-one pattern, except that a level set
                        ' to -1 writes nothing at all.
                        If pi2ParentNodeCount <> -1 Then
                            If b2ExtraInnerText = True Or b2ExtraAttributes = True Then
                                iParentNode2 = m_node.ParentNode
                                If pi2ParentNodeCount > 0 Then
                                    For kc As Integer = 0 To pi2ParentNodeCount - 1
                                        iParentNode2 = iParentNode2.ParentNode
                                    Next
                                End If
                            End If
                            If b2ExtraInnerText = True Then
                                If iParentNode2.InnerText <> "" Then
                                    rowData(iParentNode2.Name) = iParentNode2.InnerText
                                Else
                                    rowData(iParentNode2.Name) = ""
                                End If
                            Else
                                SetCommonValues(m_node, rowData)
                            End If
                            If b2ExtraAttributes = True Then
                                Dim Jjk As Integer = iParentNode2.Attributes.Count
                                For jk As Integer = 0 To Jjk - 1
                                    If iParentNode2.Attributes(jk).Value <> "" Then
                                        rowData(iParentNode2.Name & iParentNode2.Attributes(jk).Name) = iParentNode2.Attributes(jk).Value
                                    Else
                                        rowData(iParentNode2.Name & iParentNode2.Attributes(jk).Name) = ""
                                    End If
                                Next
                            Else
                                SetCommonValues(m_node, rowData)
                            End If
                        End If
                        If pi3ParentNodeCount <> -1 Then
                            If b3ExtraInnerText = True Or b3ExtraAttributes = True Then
                                iParentNode3 = m_node.ParentNode
                                If pi3ParentNodeCount > 0 Then
                                    For kc As Integer = 0 To pi3ParentNodeCount - 1
                                        iParentNode3 = iParentNode3.ParentNode
                                    Next
                                End If
                            End If
                            If b3ExtraInnerText = True Then
                                If iParentNode3.InnerText <> "" Then
                                    rowData(iParentNode3.Name) = iParentNode3.InnerText
                                Else
                                    rowData(iParentNode3.Name) = ""
                                End If
                            Else
                                SetCommonValues(m_node, rowData)
                            End If
                            If b3ExtraAttributes = True Then
                                Dim Jjk As Integer = iParentNode3.Attributes.Count
                                For jk As Integer = 0 To Jjk - 1
                                    If iParentNode3.Attributes(jk).Value <> "" Then
                                        rowData(iParentNode3.Name & iParentNode3.Attributes(jk).Name) = iParentNode3.Attributes(jk).Value
                                    Else
                                        rowData(iParentNode3.Name & iParentNode3.Attributes(jk).Name) = ""
                                    End If
                                Next
                            Else
                                SetCommonValues(m_node, rowData)
                            End If
                        End If
                        If pi4ParentNodeCount <> -1 Then
                            If b4ExtraInnerText = True Or b4ExtraAttributes = True Then
                                iParentNode4 = m_node.ParentNode
                                If pi4ParentNodeCount > 0 Then
                                    For kc As Integer = 0 To pi4ParentNodeCount - 1
                                        iParentNode4 = iParentNode4.ParentNode
                                    Next
                                End If
                            End If
                            If b4ExtraInnerText = True Then
                                If iParentNode4.InnerText <> "" Then
                                    rowData(iParentNode4.Name) = iParentNode4.InnerText
                                Else
                                    rowData(iParentNode4.Name) = ""
                                End If
                            Else
                                SetCommonValues(m_node, rowData)
                            End If
                            If b4ExtraAttributes = True Then
                                Dim Jjk As Integer = iParentNode4.Attributes.Count
                                For jk As Integer = 0 To Jjk - 1
                                    If iParentNode4.Attributes(jk).Value <> "" Then
                                        rowData(iParentNode4.Name & iParentNode4.Attributes(jk).Name) = iParentNode4.Attributes(jk).Value
                                    Else
                                        rowData(iParentNode4.Name & iParentNode4.Attributes(jk).Name) = ""
                                    End If
                                Next
                            Else
                                SetCommonValues(m_node, rowData)
                            End If
                        End If
                    ' Rows.Add appends the row, and AcceptChanges then marks it Unchanged. The
                    ' returned table therefore reports no added rows to GetChanges or to a data
                    ' adapter.
                    .Rows.Add(rowData)
                    rowData.AcceptChanges()
                Next
            End With
            ' The name is set on every call. The same table object stays in rsCommonDetails until
            ' the next column pass replaces it.
            rsCommonDetails.TableName = "CommonDetails"
            Return rsCommonDetails
        Catch Exp As Exception
            ' On error, the exception goes to the caller.
            Throw
        End Try
    End Function
    ' getting all Node aratiburte values

    '---- Create Common Details Table Data ----
    '---- Create Common Details Table Assign Values ---
    Private Sub SetCommonValues(ByVal m_node As XmlNode, ByVal ayRow As DataRow)
        Dim J As Integer
        Dim I As Integer
        Dim sTagName As String
        Dim sNodeName As String
        Dim info As Object
        Dim Jc As Integer
        Dim Jk As Integer
        sTagName = m_node.Name
        ' Mirrors setCreateColumn. It writes the node's attributes into tag-plus-attribute
        ' columns, then each child element's attributes and InnerText. The writes for the node's
        ' own attributes are outside any Try, so one without a column throws ArgumentException up
        ' to the data pass.
        J = m_node.Attributes.Count
        For Jk = 0 To J - 1
            If m_node.Attributes(Jk).Value <> "" Then
                ayRow(sTagName & m_node.Attributes(Jk).Name) = m_node.Attributes(Jk).Value
            Else
                ayRow(sTagName & m_node.Attributes(Jk).Name) = ""
            End If
        Next
            ' A child whose name or attribute has no column throws ArgumentException. That
            ' skips the rest of that child only, and the remaining children are still set.
            For Each info In m_node
                If info.Attributes Is Nothing Then Continue For
                Try
                sNodeName = info.Name
                I = info.Attributes.Count
                For Jc = 0 To I - 1
                    If info.Attributes(Jc).Value <> "" Then
                        ayRow(info.Name & info.Attributes(Jc).Name) = info.Attributes(Jc).Value
                    Else
                        ayRow(info.Name & info.Attributes(Jc).Name) = ""
                    End If
                Next
                ' The child's column gets its InnerText, which includes the text of its
                ' descendants. With two children of the same name, the later one overwrites the
                ' earlier.
                ayRow(sNodeName) = info.InnerText
                Catch ex As ArgumentException
                End Try
            Next
    End Sub
    '---- Create Common Details Table Assign Values ---
#End Region
End Class
