' Reads sections of the already-loaded MSXML document `objXML` into ADO.NET DataTables:
' property-tax totals, per-building counts, per-unit areas, plot area figures and building
' details. Each read method first calls its Create method, which replaces shared class-level table
' fields with fresh empty tables of fixed columns. It then walks child elements whose upper-cased
' names match fixed strings and adds one accepted row per match. `readProperty_Tax_Details` fills
' six tables, returns them in a new DataSet and reports the building count through a ByRef
' argument. `readAreaDetails` and `readBuildingDetailsAMC` each return one table.
Imports System.Transactions
Imports System.data
Imports System.Data.SqlClient

Partial Public Class clsDATAXML
    ''' <summary>
    ''' Rebuilt by `CreateRecordSetBuildignDetailsAMC` on every `readBuildingDetailsAMC` call, and
    ''' that method returns this same field.
    ''' </summary>
    Dim rsBuildingDetailsAMC As DataTable

    Public Function readProperty_Tax_Details(ByVal psNodeName As String, ByRef pvBldgCount As Object) As DataSet
        Dim node, nodeBasic, nodeTemp, chnodeBasic1, chnodeBasic2, chnodeBasic1_Temp As MSXML2.IXMLDOMNode
        ' `nodeBasic` ends as the last element in this list named exactly PROPERTY_TAX_DETAILS. If
        ' none matches, it stays Nothing and reading its `childNodes` below raises an exception.
        Dim nodeList As MSXML2.IXMLDOMNodeList = objXML.getElementsByTagName(psNodeName)
        For Each node In nodeList
            If node.nodeName = "PROPERTY_TAX_DETAILS" Then
                nodeBasic = node
            End If
        Next


        Dim sNodeName, sNodeName_1 As String
        ' Must run before the With blocks, because it replaces `rsPropoertyTax` and the five
        ' building tables with new empty ones that the rest of the method fills.
        Call CreateRecordSetForPropertyTax()
        With rsPropoertyTax
            Dim drowRS As DataRow
            '---------PROPERTY_TAX_DETAILS...PRINTING EACH ELEMENT
            drowRS = .NewRow
            drowRS.BeginEdit()

            For Each chnodeBasic1 In nodeBasic.childNodes
                Dim bSave As Boolean
                bSave = False
                ' UCase makes the match ignore element-name case. The upper-cased name is also
                ' used as the column key, so each listed name must exist as a column in
                ' `CreateRecordSetForPropertyTax`.
                sNodeName = UCase(chnodeBasic1.nodeName)
                If sNodeName = "NO_OF_BUILDINGS" Then
                    bSave = True
                ElseIf sNodeName = "RESI_AREA" Then
                    bSave = True
                ElseIf sNodeName = "NON_RESI_AREA" Then
                    bSave = True
                ElseIf sNodeName = "NO_OF_RESI_TENEMENTS" Then
                    bSave = True
                ElseIf sNodeName = "NO_OF_SHOP" Then
                    bSave = True
                ElseIf sNodeName = "NO_OF_PROF_OFFICE" Then
                    bSave = True
                ElseIf sNodeName = "NO_OF_OFFICE" Then
                    bSave = True
                ElseIf sNodeName = "NO_OF_NON_RESI_TENEMENTS" Then
                    bSave = True
                ElseIf sNodeName = "NO_OF_TENEMENTS" Then
                    bSave = True
                End If


                If bSave = True Then
                    drowRS.Item(UCase(chnodeBasic1.nodeName)) = chnodeBasic1.text
                End If
            Next

            ' The row is added whenever the section has any child nodes, so a section whose
            ' children are all unlisted still adds a row with every column DBNull.
            If nodeBasic.hasChildNodes Then
                .Rows.Add(drowRS)
                drowRS.AcceptChanges()
            End If
        End With

        ' Scans the children of the first node with the searched tag, not necessarily the
        ' PROPERTY_TAX_DETAILS node chosen above. If no BUILDINGS child exists, `nodeBasic` keeps
        ' the tax section and the loop below searches its children for BUILDING.
        For Each node In nodeList.Item(0).childNodes
            If node.nodeName = "BUILDINGS" Then
                nodeBasic = node
            End If
        Next

        Dim sNodeName_BuildingHead As String
        ' Each BUILDING child yields one BuildingHead row. Its flats, shops and offices go to the
        ' detail tables with the building's NAME in BLDG_NAME, so rows across tables relate only
        ' by that name.
        For Each chnodeBasic1 In nodeBasic.childNodes
            sNodeName = UCase(chnodeBasic1.nodeName)
            If sNodeName = "BUILDING" Then
                With rsBuildingHead
                    Dim drowRS As DataRow
                    '---------Building.... PRINTING EACH ELEMENT


                    drowRS = .NewRow
                    drowRS.BeginEdit()
                    ' The NAME attribute is required; without it `getNamedItem` gives nothing to
                    ' read `.text` from. The attribute is read again for every detail row below.
                    drowRS.Item("NAME") = chnodeBasic1.attributes.getNamedItem("NAME").text

                    For Each chnodeBasic2 In chnodeBasic1.childNodes
                        sNodeName_BuildingHead = UCase(chnodeBasic2.nodeName) ' RESI_FLAT OR NON_RESI_FLAT
                        ' The five count elements copy their text straight into same-named
                        ' columns. RESI_FLAT and NON_RESI_FLAT instead expand into rows of the
                        ' detail tables.
                        If sNodeName_BuildingHead = "RESI_TENE" Then
                            drowRS.Item(UCase(chnodeBasic2.nodeName)) = chnodeBasic2.text
                        ElseIf sNodeName_BuildingHead = "SHOP" Then
                            drowRS.Item(UCase(chnodeBasic2.nodeName)) = chnodeBasic2.text
                        ElseIf sNodeName_BuildingHead = "PROF_OFFICE" Then
                            drowRS.Item(UCase(chnodeBasic2.nodeName)) = chnodeBasic2.text
                        ElseIf sNodeName_BuildingHead = "OFFICE" Then
                            drowRS.Item(UCase(chnodeBasic2.nodeName)) = chnodeBasic2.text

                        ElseIf sNodeName_BuildingHead = "NON_RESI_TENE" Then
                            drowRS.Item(UCase(chnodeBasic2.nodeName)) = chnodeBasic2.text

                        ElseIf sNodeName_BuildingHead = "RESI_FLAT" Then

                            With rsResiFlatDetails
                                Dim drowOfficesRS As DataRow
                                '---------ResiFlat.... PRINTING EACH ELEMENT
                                For Each chnodeBasic1_Temp In chnodeBasic2.childNodes
                                    ' A row is added for every child of RESI_FLAT, not only for
                                    ' FLAT. A child with another name adds a row whose columns are
                                    ' all DBNull.
                                    drowOfficesRS = .NewRow
                                    drowOfficesRS.BeginEdit()

                                    sNodeName_1 = UCase(chnodeBasic1_Temp.nodeName)
                                    If sNodeName_1 = "FLAT" Then
                                        drowOfficesRS.Item("BLDG_NAME") = chnodeBasic1.attributes.getNamedItem("NAME").text
                                        ' NO, CARPET_AREA and BUA must all be present as
                                        ' attributes on each FLAT. They are stored as text, with
                                        ' no numeric conversion.
                                        drowOfficesRS.Item("NO") = chnodeBasic1_Temp.attributes.getNamedItem("NO").text
                                        drowOfficesRS.Item("CARPET_AREA") = chnodeBasic1_Temp.attributes.getNamedItem("CARPET_AREA").text
                                        drowOfficesRS.Item("BUA") = chnodeBasic1_Temp.attributes.getNamedItem("BUA").text
                                    End If

                                    .Rows.Add(drowOfficesRS)
                                    drowOfficesRS.AcceptChanges()

                                Next
                            End With
                        ElseIf sNodeName_BuildingHead = "NON_RESI_FLAT" Then
                            ' NON_RESI_FLAT groups units by category element. The FLAT children of
                            ' SHOP, PROF_OFFICE and OFFICE each go to their own table, and other
                            ' category names are skipped.
                            For Each chnodeBasic1_Temp In chnodeBasic2.childNodes
                                sNodeName_1 = UCase(chnodeBasic1_Temp.nodeName)

                                If sNodeName_1 = "SHOP" Then
                                    '---------  NaonResiflat.... Shops()-------------------------
                                    For Each nodeTemp In chnodeBasic1_Temp.childNodes
                                        With rsShopsDetails
                                            Dim drowShopsRS As DataRow
                                            drowShopsRS = .NewRow
                                            drowShopsRS.BeginEdit()
                                            ' This overwrites `sNodeName_1` with the unit's name.
                                            ' The category chain was already evaluated for this
                                            ' category node, so the overwrite does not change
                                            ' which branch runs.
                                            sNodeName_1 = UCase(nodeTemp.nodeName)
                                            If sNodeName_1 = "FLAT" Then
                                                drowShopsRS.Item("BLDG_NAME") = chnodeBasic1.attributes.getNamedItem("NAME").text
                                                drowShopsRS.Item("NO") = nodeTemp.attributes.getNamedItem("NO").text
                                                drowShopsRS.Item("CARPET_AREA") = nodeTemp.attributes.getNamedItem("CARPET_AREA").text
                                                drowShopsRS.Item("BUA") = nodeTemp.attributes.getNamedItem("BUA").text
                                            End If
                                            ' As in the residential case, every child of the
                                            ' category adds a row, but only FLAT children get
                                            ' values.
                                            .Rows.Add(drowShopsRS)
                                            drowShopsRS.AcceptChanges()

                                        End With
                                    Next
                                ElseIf sNodeName_1 = "PROF_OFFICE" Then
                                    '---------  NaonResiflat.... PROF_OFFICE()-------------------------
                                    For Each nodeTemp In chnodeBasic1_Temp.childNodes
                                        With rsProfessionalOfficesDetails
                                            Dim drowProf_officeRS As DataRow
                                            drowProf_officeRS = .NewRow
                                            drowProf_officeRS.BeginEdit()
                                            sNodeName_1 = UCase(nodeTemp.nodeName)
                                            If sNodeName_1 = "FLAT" Then
                                                drowProf_officeRS.Item("BLDG_NAME") = chnodeBasic1.attributes.getNamedItem("NAME").text
                                                drowProf_officeRS.Item("NO") = nodeTemp.attributes.getNamedItem("NO").text
                                                drowProf_officeRS.Item("CARPET_AREA") = nodeTemp.attributes.getNamedItem("CARPET_AREA").text
                                                drowProf_officeRS.Item("BUA") = nodeTemp.attributes.getNamedItem("BUA").text
                                            End If
                                            ' Professional offices use the same attribute layout
                                            ' as shops, so the BLDG_NAME, NO, CARPET_AREA and BUA
                                            ' columns match across the three unit tables.
                                            .Rows.Add(drowProf_officeRS)
                                            drowProf_officeRS.AcceptChanges()

                                        End With
                                    Next
                                ElseIf sNodeName_1 = "OFFICE" Then
                                    '---------  NaonResiflat.... Office()-------------------------
                                    For Each nodeTemp In chnodeBasic1_Temp.childNodes
                                        With rsOfficesDetails
                                            Dim drowOfficeRS As DataRow
                                            drowOfficeRS = .NewRow
                                            drowOfficeRS.BeginEdit()
                                            sNodeName_1 = UCase(nodeTemp.nodeName)
                                            If sNodeName_1 = "FLAT" Then
                                                drowOfficeRS.Item("BLDG_NAME") = chnodeBasic1.attributes.getNamedItem("NAME").text
                                                drowOfficeRS.Item("NO") = nodeTemp.attributes.getNamedItem("NO").text
                                                drowOfficeRS.Item("CARPET_AREA") = nodeTemp.attributes.getNamedItem("CARPET_AREA").text
                                                drowOfficeRS.Item("BUA") = nodeTemp.attributes.getNamedItem("BUA").text
                                            End If
                                            ' Office rows follow the same rule: every child of
                                            ' OFFICE adds a row, filled only for FLAT.
                                            .Rows.Add(drowOfficeRS)
                                            drowOfficeRS.AcceptChanges()

                                        End With
                                    Next
                                End If

                            Next
                        End If
                    Next
                    ' The head row is added only after all of its children have been processed.
                    ' Its counts are the elements' own text, not totals of the detail rows.
                    .Rows.Add(drowRS)
                    drowRS.AcceptChanges()
                End With
            End If
        Next

        ' Counts BUILDING elements processed. For example, three BUILDING children under BUILDINGS
        ' set `pvBldgCount` to 3, an Integer boxed into the Object argument.
        pvBldgCount = rsBuildingHead.Rows.Count

        ' Callers look tables up by these names in the returned DataSet, for example
        ' `Tables("BuildingHead")`.
        rsPropoertyTax.TableName = "PropoertyTax"
        rsBuildingHead.TableName = "BuildingHead"
        rsResiFlatDetails.TableName = "ResiFlatDetails"
        rsShopsDetails.TableName = "ShopsDetails"
        rsOfficesDetails.TableName = "OfficesDetails"
        rsProfessionalOfficesDetails.TableName = "ProfessionalOfficesDetails"


        ' The DataSet receives the field tables themselves. The next call assigns new tables to
        ' the fields and leaves this DataSet holding the earlier ones.
        Dim obDS_Bank_detail As New DataSet()
        obDS_Bank_detail.Tables.Add(rsPropoertyTax)
        obDS_Bank_detail.Tables.Add(rsBuildingHead)
        obDS_Bank_detail.Tables.Add(rsResiFlatDetails)
        obDS_Bank_detail.Tables.Add(rsShopsDetails)
        obDS_Bank_detail.Tables.Add(rsOfficesDetails)
        obDS_Bank_detail.Tables.Add(rsProfessionalOfficesDetails)

        Return obDS_Bank_detail
    End Function
    ''' <summary>
    ''' Every column is a String, so element text is stored unconverted. The column names are the
    ''' upper-cased element names that `readProperty_Tax_Details` uses as keys. No return value is
    ''' assigned.
    ''' </summary>
    Public Function CreateRecordSetForPropertyTax()
        rsPropoertyTax = New DataTable
        With rsPropoertyTax.Columns
            .Add(New DataColumn("NO_OF_BUILDINGS", Type.GetType("System.String")))
            .Add(New DataColumn("RESI_AREA", Type.GetType("System.String")))
            .Add(New DataColumn("NON_RESI_AREA", Type.GetType("System.String")))
            .Add(New DataColumn("NO_OF_RESI_TENEMENTS", Type.GetType("System.String")))
            .Add(New DataColumn("NO_OF_SHOP", Type.GetType("System.String")))
            .Add(New DataColumn("NO_OF_PROF_OFFICE", Type.GetType("System.String")))
            .Add(New DataColumn("NO_OF_OFFICE", Type.GetType("System.String")))
            .Add(New DataColumn("NO_OF_NON_RESI_TENEMENTS", Type.GetType("System.String")))
            .Add(New DataColumn("NO_OF_TENEMENTS", Type.GetType("System.String")))
        End With

        rsBuildingHead = New DataTable
        With rsBuildingHead.Columns
            .Add(New DataColumn("NAME", Type.GetType("System.String")))
            .Add(New DataColumn("RESI_TENE", Type.GetType("System.String")))
            .Add(New DataColumn("SHOP", Type.GetType("System.String")))
            .Add(New DataColumn("PROF_OFFICE", Type.GetType("System.String")))
            .Add(New DataColumn("OFFICE", Type.GetType("System.String")))
            .Add(New DataColumn("NON_RESI_TENE", Type.GetType("System.String")))
        End With

        rsResiFlatDetails = New DataTable
        With rsResiFlatDetails.Columns
            .Add(New DataColumn("BLDG_NAME", Type.GetType("System.String")))
            .Add(New DataColumn("NO", Type.GetType("System.String")))
            .Add(New DataColumn("CARPET_AREA", Type.GetType("System.String")))
            .Add(New DataColumn("BUA", Type.GetType("System.String")))
        End With

        rsShopsDetails = New DataTable
        With rsShopsDetails.Columns
            .Add(New DataColumn("BLDG_NAME", Type.GetType("System.String")))
            .Add(New DataColumn("NO", Type.GetType("System.String")))
            .Add(New DataColumn("CARPET_AREA", Type.GetType("System.String")))
            .Add(New DataColumn("BUA", Type.GetType("System.String")))
        End With

        rsOfficesDetails = New DataTable
        With rsOfficesDetails.Columns
            .Add(New DataColumn("BLDG_NAME", Type.GetType("System.String")))
            .Add(New DataColumn("NO", Type.GetType("System.String")))
            .Add(New DataColumn("CARPET_AREA", Type.GetType("System.String")))
            .Add(New DataColumn("BUA", Type.GetType("System.String")))
        End With


        rsProfessionalOfficesDetails = New DataTable
        With rsProfessionalOfficesDetails.Columns
            .Add(New DataColumn("BLDG_NAME", Type.GetType("System.String")))
            .Add(New DataColumn("NO", Type.GetType("System.String")))
            .Add(New DataColumn("CARPET_AREA", Type.GetType("System.String")))
            .Add(New DataColumn("BUA", Type.GetType("System.String")))
        End With

    End Function
    Public Property rootName() As String
        Get
            ' Plain field wrapper: the value is stored and returned with no validation.
            Return msRootNodeName
        End Get
        Set(ByVal psRootNodeName As String)
            msRootNodeName = psRootNodeName
        End Set
    End Property
    Public Property InsertBefore() As String
        Get
            ' Plain field wrapper, like `rootName`.
            Return msInsertBefore
        End Get
        Set(ByVal psInsertBefore As String)
            msInsertBefore = psInsertBefore
        End Set
    End Property
    ' </Property Declarations and property Procedures>

    ' <Functions and subroutines>
    ' New method to ChkNodeExists
    Public Function chkNodeExists(ByVal psNodeName As String) As Boolean
        ' Returns True when at least one element with this tag exists anywhere in the document,
        ' nested or not. If the lookup throws, the Catch swallows it and the function returns its
        ' default False.
        Dim nodeList As MSXML2.IXMLDOMNodeList
        Try
            nodeList = objXML.getElementsByTagName(psNodeName)
            If nodeList.length = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Builds one row per AREA_DETAIL child of the first AREADETAILS element. If that element is
    ''' absent, `item(0)` yields Nothing and the loop cannot read its children.
    ''' </summary>
    Public Function readAreaDetails() As DataTable
        Dim node, nodeChild, nodeChild1, nodeChild2, nodeBasic As MSXML2.IXMLDOMNode
        Dim sTagName As String = "AREADETAILS"

        ' Only the first AREADETAILS element in the document is read; later ones are ignored.
        nodeBasic = objXML.getElementsByTagName(sTagName).item(0)
        Call CreateRecordSetAreaDetails()

        With rsAreaDetails
            Dim drowRS As DataRow
            Dim sNodeName As String
            For Each node In nodeBasic.childNodes
                sNodeName = UCase(node.nodeName)
                If sNodeName = "AREA_DETAIL" Then
                    drowRS = .NewRow
                    drowRS.BeginEdit()

                    ' An empty ID attribute is stored as "0". A missing ID attribute is not
                    ' covered by this check, because `getNamedItem` then gives nothing to read
                    ' `.text` from.
                    If node.attributes.getNamedItem("ID").text <> "" Then
                        drowRS.Item("ID") = node.attributes.getNamedItem("ID").text
                    Else
                        drowRS.Item("ID") = "0"
                    End If
                    ' The three areas are read by position: first, second and third child,
                    ' whatever their names. `Val` parses the leading number, so "12.5 sq" gives
                    ' 12.5 and "abc" gives 0. The resulting Double is stored in a Decimal column.
                    drowRS.Item("SAT_BARA_UTARA_AREA") = Val(node.childNodes.item(0).text)
                    drowRS.Item("PROPERTY_CARD_AREA") = Val(node.childNodes.item(1).text)
                    drowRS.Item("DEMARKATION_AREA") = Val(node.childNodes.item(2).text)
                    .Rows.Add(drowRS)
                    drowRS.AcceptChanges()
                End If
            Next
        End With
        Return rsAreaDetails
    End Function

    ''' <summary>
    ''' ID stays a String, while the three area columns are Decimal to receive the numbers parsed by
    ''' `Val` in `readAreaDetails`.
    ''' </summary>
    Private Sub CreateRecordSetAreaDetails()
        rsAreaDetails = New DataTable
        With rsAreaDetails
            .Columns.Add(New DataColumn("ID", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SAT_BARA_UTARA_AREA", Type.GetType("System.Decimal")))
            .Columns.Add(New DataColumn("PROPERTY_CARD_AREA", Type.GetType("System.Decimal")))
            .Columns.Add(New DataColumn("DEMARKATION_AREA", Type.GetType("System.Decimal")))


        End With
    End Sub

    ''' <summary>
    ''' Builds one row per BLDG_DETAIL child of the first PLOTDETAILS element, with the ID attribute
    ''' and five values taken by child position.
    ''' </summary>
    Public Function readBuildingDetailsAMC() As DataTable
        Dim node, nodeChild, nodeChild1, nodeChild2, nodeBasic As MSXML2.IXMLDOMNode
        Dim sTagName As String = "PLOTDETAILS"

        nodeBasic = objXML.getElementsByTagName(sTagName).item(0)
        Call CreateRecordSetBuildignDetailsAMC()

        With rsBuildingDetailsAMC
            Dim drowRS As DataRow
            Dim sNodeName As String
            For Each node In nodeBasic.childNodes
                sNodeName = UCase(node.nodeName)
                If sNodeName = "BLDG_DETAIL" Then
                    drowRS = .NewRow
                    drowRS.BeginEdit()
                    drowRS.Item("ID") = node.attributes.getNamedItem("ID").text
                    ' Children 0 to 4 map to NAME, USE, SUBUSE, TYPE and NOOFBED_CAPACITY by
                    ' order, not by element name. Their text is stored unconverted, so reordering
                    ' the XML shifts the values between columns.
                    drowRS.Item("NAME") = node.childNodes.item(0).text
                    drowRS.Item("USE") = node.childNodes.item(1).text
                    drowRS.Item("SUBUSE") = node.childNodes.item(2).text
                    drowRS.Item("TYPE") = node.childNodes.item(3).text
                    drowRS.Item("NOOFBED_CAPACITY") = node.childNodes.item(4).text

                    .Rows.Add(drowRS)
                    drowRS.AcceptChanges()
                End If
            Next
        End With
        Return rsBuildingDetailsAMC
    End Function

    ''' <summary>
    ''' Every column is a String, matching the raw text that `readBuildingDetailsAMC` copies in. No
    ''' return value is assigned.
    ''' </summary>
    Private Function CreateRecordSetBuildignDetailsAMC()
        rsBuildingDetailsAMC = New DataTable
        With rsBuildingDetailsAMC
            .Columns.Add(New DataColumn("ID", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NAME", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("USE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SUBUSE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TYPE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NOOFBED_CAPACITY", Type.GetType("System.String")))
        End With
    End Function

End Class
