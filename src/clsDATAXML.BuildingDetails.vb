' Reads building data from the loaded MSXML document into ADO.NET tables for two views: a
' per-floor summary and a per-unit occupation list. Both public functions find the first element
' named by psNodeName and walk its BUILDING children down through PWORK and FLOOR elements. Each
' fills a class-level DataTable used right after a setup call at its start. readBuildingDetails
' sums unit areas for each FLOOR and writes one row per floor, while readOccupationDetails writes
' one row per UNIT plus a placeholder row for each floor whose name contains PARKING. Each
' function wraps its table in a new DataSet and reports a row count through the ByRef argument,
' which Option Strict Off lets receive an Integer without casts, as it lets Val's Double results
' go into Integer variables.
Option Strict Off
Option Explicit On

Imports MSXML2
Imports System.Data.SqlClient
Imports System.Math
Partial Public Class clsDATAXML
    ''' <summary>
    ''' Builds one BUILDINGFLOORDETAILS row for each FLOOR element under a PWORK that is processed,
    ''' and returns the table inside a new DataSet. A floor's area totals are the sums of its unit
    ''' attributes across the RESI_FLAT, NON_RESI_FLAT and IND_FLAT groups. For example, units with
    ''' NetPropArea "50.5", "40" and "12.5" give a TOTALPROPAREA of 103. pvBldgCount receives the
    ''' number of floor rows, not the number of buildings.
    ''' </summary>
    Public Function readBuildingDetails(ByVal psNodeName As String, ByRef pvBldgCount As Object) As DataSet
        Dim objXMLNode As MSXML2.IXMLDOMNode
        Dim objDOMNodeList As MSXML2.IXMLDOMNodeList
        Dim objChildNode As MSXML2.IXMLDOMNode
        Dim objGrandChildNode As MSXML2.IXMLDOMNode
        Dim objNode As MSXML2.IXMLDOMNode
        Dim objUnitNode As MSXML2.IXMLDOMNode
        Dim dsBuildingFloorDetails As DataSet
        Dim _intno As Integer = 0
        Dim objDataRow As DataRow
        ' Declared outside the building loop, so its value carries from one BUILDING into the next
        ' until another NO_OF_PWORK element is read.
        Dim _NoOfPwork As Integer
        ' Running totals and values for the current floor; the FLOOR branch resets them before
        ' reading its children, so sums from one floor never carry into the next.
        Dim _NetPropAreaTotal, _CarpetAreaTotal, _BuaAreaTotal, _BalconyAreaTotal, _
        _TerraceAreaTotal, _FloorHeight, _SlabArea, _Lift, _Stair As Double
        ' _Name and _pworkName are not reset per FLOOR, so a floor without a NAME child writes the
        ' previous floor's name into its row.
        Dim _buildingName, _Name, _pworkName As String
        Dim _BuildingUse, _FloorProposedUse, _FloorExistingUse, _PworkNo, _FloorCommFSI, _FloorProfFSI, _FloorResiFSI, _FloorIndFSI, _FloorSplFSI As String
        Dim _ExistingFloorCommFSI, _ExistingFloorProfFSI, _ExistingFloorResiFSI, _ExistingFloorIndFSI, _ExistingFloorSplFSI As String
        ' Called before any row is added. The rows below are built from rsBuildingFloorDetails,
        ' and each column name written to a row must exist in that table, otherwise DataRow.Item
        ' throws ArgumentException.
        CreateRecordSetForFloorDetails()

        objDataRow = Nothing
        ' Inside this block, .NewRow() resolves to rsBuildingFloorDetails.
        With rsBuildingFloorDetails
        ' item(0) takes the first element with the requested tag anywhere in the document; if none
        ' exists, item returns Nothing and reading childNodes throws. Only its direct children are
        ' examined, and only those named BUILDING, in any letter case, are used.
        For Each objXMLNode In objXML.getElementsByTagName(psNodeName).item(0).childNodes
            Select Case UCase(objXMLNode.nodeName)
                Case "BUILDING"
                    ' getNamedItem returns Nothing when the attribute is absent, so a BUILDING
                    ' without a Name attribute throws here.
                    _buildingName = objXMLNode.attributes.getNamedItem("Name").text
                    For Each objChildNode In objXMLNode.childNodes
                        Select Case UCase(objChildNode.nodeName)
                            Case Is = "NO_OF_PWORK"
                                ' Val reads the leading number and yields 0 for empty or
                                ' non-numeric text. A blank count therefore disables the PWORK
                                ' elements that follow, while text such as "3 wings" gives 3.
                                _NoOfPwork = Val(objChildNode.text)
                            Case "PWORK"
                                ' A PWORK element is handled only when the last NO_OF_PWORK read
                                ' was positive, so that element has to come before the PWORK
                                ' elements in document order.
                                If _NoOfPwork > 0 Then
                                    ' A blank ID keeps the previous PWORK's number, so floors of
                                    ' an unnumbered PWORK are filed under the last numbered one. A
                                    ' missing ID attribute throws instead.
                                    If Trim(objChildNode.attributes.getNamedItem("ID").text) <> "" Then
                                        _PworkNo = objChildNode.attributes.getNamedItem("ID").text
                                    End If

                                    For Each objGrandChildNode In objChildNode.childNodes
                                        Select Case UCase(objGrandChildNode.nodeName)
                                            Case "PWORKNAME"
                                                _pworkName = objGrandChildNode.text
                                            ' Each FLOOR produces exactly one row, added after all
                                            ' its children are scanned, whatever child elements it
                                            ' holds.
                                            Case "FLOOR"
                                                ' Every per-floor value is cleared here so that this
                                                ' floor's totals and FSI strings start from 0 or an
                                                ' empty string.
                                                _NetPropAreaTotal = 0
                                                _CarpetAreaTotal = 0
                                                _BuaAreaTotal = 0
                                                _BalconyAreaTotal = 0
                                                _TerraceAreaTotal = 0
                                                _FloorHeight = 0
                                                _SlabArea = 0
                                                _Stair = 0
                                                _Lift = 0
                                                _BuildingUse = ""
                                                _FloorProposedUse = ""
                                                _FloorExistingUse = ""
                                                _FloorCommFSI = ""
                                                _FloorProfFSI = ""
                                                _FloorResiFSI = ""
                                                _FloorIndFSI = ""
                                                _FloorSplFSI = ""
                                                _ExistingFloorCommFSI = ""
                                                _ExistingFloorProfFSI = ""
                                                _ExistingFloorResiFSI = ""
                                                _ExistingFloorIndFSI = ""
                                                _ExistingFloorSplFSI = ""
                                                ' The area groups may appear in any order and their
                                                ' units all add to the same totals. SLAB,
                                                ' FLOORHEIGHT and the other single values take the
                                                ' last occurrence if repeated.
                                                For Each objNode In objGrandChildNode.childNodes
                                                    Select Case UCase(objNode.nodeName)
                                                        Case "NAME"
                                                            _Name = objNode.text
                                                        Case "RESI_FLAT"
                                                            For Each objUnitNode In objNode.childNodes
                                                                Select Case UCase(objUnitNode.nodeName)
                                                                    Case "UNIT"
                                                                        ' Each UNIT adds its four area attributes to the
                                                                        ' floor totals. Val turns blank text into 0, but a
                                                                        ' missing attribute makes getNamedItem return
                                                                        ' Nothing and throws. The same summing is repeated
                                                                        ' for NON_RESI_FLAT and IND_FLAT, so one floor's
                                                                        ' totals cover all three kinds of unit together.
                                                                        _NetPropAreaTotal = _NetPropAreaTotal + Val(objUnitNode.attributes.getNamedItem("NetPropArea").text)
                                                                        _CarpetAreaTotal = _CarpetAreaTotal + Val(objUnitNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                        _BuaAreaTotal = _BuaAreaTotal + Val(objUnitNode.attributes.getNamedItem("BUA").text)
                                                                        _BalconyAreaTotal = _BalconyAreaTotal + Val(objUnitNode.attributes.getNamedItem("BalconyArea").text)
                                                                        ' No branch ever adds to _TerraceAreaTotal, so
                                                                        ' TotalTerraceArea is written as 0 for every floor.
                                                                        _TerraceAreaTotal = 0
                                                                End Select
                                                            Next
                                                        Case "NON_RESI_FLAT"
                                                            For Each objUnitNode In objNode.childNodes
                                                                Select Case UCase(objUnitNode.nodeName)
                                                                    Case "UNIT"
                                                                        _NetPropAreaTotal = _NetPropAreaTotal + Val(objUnitNode.attributes.getNamedItem("NetPropArea").text)
                                                                        _CarpetAreaTotal = _CarpetAreaTotal + Val(objUnitNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                        _BuaAreaTotal = _BuaAreaTotal + Val(objUnitNode.attributes.getNamedItem("BUA").text)
                                                                        _BalconyAreaTotal = _BalconyAreaTotal + Val(objUnitNode.attributes.getNamedItem("BalconyArea").text)
                                                                        _TerraceAreaTotal = 0
                                                                End Select
                                                            Next
                                                        Case "IND_FLAT"
                                                            For Each objUnitNode In objNode.childNodes
                                                                Select Case UCase(objUnitNode.nodeName)
                                                                    Case "UNIT"
                                                                        _NetPropAreaTotal = _NetPropAreaTotal + Val(objUnitNode.attributes.getNamedItem("NetPropArea").text)
                                                                        _CarpetAreaTotal = _CarpetAreaTotal + Val(objUnitNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                        _BuaAreaTotal = _BuaAreaTotal + Val(objUnitNode.attributes.getNamedItem("BUA").text)
                                                                        _BalconyAreaTotal = _BalconyAreaTotal + Val(objUnitNode.attributes.getNamedItem("BalconyArea").text)
                                                                        _TerraceAreaTotal = 0
                                                                End Select
                                                            Next
                                                        ' FSI values are kept as raw text and are not
                                                        ' parsed. The row receives exactly what the XML
                                                        ' holds, or an empty string when an element is
                                                        ' absent.
                                                        Case "FLOORPROP_FSI"
                                                            For Each objUnitNode In objNode.childNodes
                                                                Select Case UCase(objUnitNode.nodeName)
                                                                    Case "FLOORCOMM_FSI"
                                                                        _FloorCommFSI = objUnitNode.text
                                                                    ' The proposed professional value is read from an
                                                                    ' element named FLOORPROF_OFF, and the same name is
                                                                    ' used as its column below.
                                                                    Case "FLOORPROF_OFF"
                                                                        _FloorProfFSI = objUnitNode.text
                                                                    Case "FLOORRESI_FSI"
                                                                        _FloorResiFSI = objUnitNode.text
                                                                    Case "FLOORIND_FSI"
                                                                        _FloorIndFSI = objUnitNode.text
                                                                    Case "FLOORSPECIAL_FSI"
                                                                        _FloorSplFSI = objUnitNode.text
                                                                    Case "EXISTING_FLOORCOMM_FSI"
                                                                        _ExistingFloorCommFSI = objUnitNode.text
                                                                    Case "EXISTING_FLOORPROF_OFF"
                                                                        _ExistingFloorProfFSI = objUnitNode.text
                                                                    Case "EXISTING_FLOORRESI_FSI"
                                                                        _ExistingFloorResiFSI = objUnitNode.text
                                                                    Case "EXISTING_FLOORIND_FSI"
                                                                        _ExistingFloorIndFSI = objUnitNode.text
                                                                    Case "EXISTING_FLOORSPECIAL_FSI"
                                                                        _ExistingFloorSplFSI = objUnitNode.text
                                                                End Select

                                                            Next
                                                        ' Unlike the unit attributes, these single values
                                                        ' use CDbl. CDbl throws InvalidCastException on
                                                        ' empty or non-numeric text and reads the decimal
                                                        ' separator of the current culture. An absent
                                                        ' element leaves the value at 0.
                                                        Case "SLAB"
                                                            _SlabArea = CDbl(objNode.text)
                                                        Case "FLOORHEIGHT"
                                                            _FloorHeight = CDbl(objNode.text)
                                                        Case "FLOORLIFTAREA"
                                                            _Lift = CDbl(objNode.text)
                                                        Case "FLOORSTAIRAREA"
                                                            _Stair = CDbl(objNode.text)
                                                        Case "PROPOSEDUSE"
                                                            _FloorProposedUse = objNode.text
                                                        Case "EXISTINGUSE"
                                                            _FloorExistingUse = objNode.text
                                                        Case Else
                                                            If Trim(_Name) <> "" Then
                                                                _NetPropAreaTotal = 0
                                                                _CarpetAreaTotal = 0
                                                                _BuaAreaTotal = 0
                                                                _BalconyAreaTotal = 0
                                                                _TerraceAreaTotal = 0
                                                                _FloorHeight = 0
                                                                _SlabArea = 0
                                                                _Stair = 0
                                                                _Lift = 0
                                                                _BuildingUse = ""
                                                                _FloorProposedUse = ""
                                                                _FloorExistingUse = ""
                                                                _FloorCommFSI = ""
                                                                _FloorProfFSI = ""
                                                                _FloorResiFSI = ""
                                                                _FloorIndFSI = ""
                                                                _FloorSplFSI = ""
                                                                _ExistingFloorCommFSI = ""
                                                                _ExistingFloorProfFSI = ""
                                                                _ExistingFloorResiFSI = ""
                                                                _ExistingFloorIndFSI = ""
                                                                _ExistingFloorSplFSI = ""
                                                            End If
                                                    End Select

                                                Next

                                                ' The row is created only after every child of the
                                                ' FLOOR has been read, so it carries the final
                                                ' totals for the floor.
                                                objDataRow = .NewRow()
                                                objDataRow.BeginEdit()
                                                ' BUILDINGNO takes the PWORK ID attribute, not the
                                                ' BUILDING Name attribute.
                                                objDataRow.Item("BUILDINGNO") = _PworkNo
                                                objDataRow.Item("FLOORNAME") = _Name
                                                objDataRow.Item("TOTALPROPAREA") = _NetPropAreaTotal
                                                objDataRow.Item("TOTALCARPETAREA") = _CarpetAreaTotal
                                                objDataRow.Item("TOTALBUAAREA") = _BuaAreaTotal
                                                objDataRow.Item("TOTALBALCONYAREA") = _BalconyAreaTotal
                                                objDataRow.Item("TotalTerraceArea") = _TerraceAreaTotal
                                                objDataRow.Item("FloorHeight") = _FloorHeight
                                                objDataRow.Item("SlabArea") = _SlabArea
                                                objDataRow.Item("Stair") = _Stair
                                                objDataRow.Item("Lift") = _Lift
                                                ' _BuildingUse is never read from the XML, so this
                                                ' column always receives an empty string.
                                                objDataRow.Item("BuildingUse") = _BuildingUse
                                                objDataRow.Item("Floor_PROPOSEDUSE") = _FloorProposedUse
                                                objDataRow.Item("Floor_EXISTINGUSE") = _FloorExistingUse
                                                objDataRow.Item("FLOORCOMM_FSI") = _FloorCommFSI
                                                objDataRow.Item("FLOORPROF_OFF") = _FloorProfFSI
                                                objDataRow.Item("FLOORRESI_FSI") = _FloorResiFSI
                                                objDataRow.Item("FLOORIND_FSI") = _FloorIndFSI
                                                objDataRow.Item("FLOORSPECIAL_FSI") = _FloorSplFSI
                                                objDataRow.Item("EXISTING_FLOORCOMM_FSI") = _ExistingFloorCommFSI
                                                objDataRow.Item("EXISTING_FLOORPROF_OFF") = _ExistingFloorProfFSI
                                                objDataRow.Item("EXISTING_FLOORRESI_FSI") = _ExistingFloorResiFSI
                                                objDataRow.Item("EXISTING_FLOORIND_FSI") = _ExistingFloorIndFSI
                                                objDataRow.Item("EXISTING_FLOORSPECIAL_FSI") = _ExistingFloorSplFSI

                                                ' Adding through the table name reaches the same
                                                ' table as the With target.
                                                rsBuildingFloorDetails.Rows.Add(objDataRow)
                                                ' AcceptChanges marks the row Unchanged, so a
                                                ' DataAdapter update or GetChanges will not treat it
                                                ' as a newly added row.
                                                objDataRow.AcceptChanges()

                                        End Select
                                    Next
                                End If
                        End Select
                    Next

            End Select
        Next
        End With
        ' Counts floor rows across all buildings; for two buildings with three and four processed
        ' floors, the caller receives 7.
        pvBldgCount = rsBuildingFloorDetails.Rows.Count
        ' The name is set before the table joins the DataSet, and callers look it up by this name.
        rsBuildingFloorDetails.TableName = "BUILDINGFLOORDETAILS"
        dsBuildingFloorDetails = New DataSet
        ' Tables.Add throws ArgumentException if this table already belongs to another DataSet.
        dsBuildingFloorDetails.Tables.Add(rsBuildingFloorDetails)
        Return dsBuildingFloorDetails
    End Function
    ''' <summary>
    ''' Builds OCCUPATIONDETAILS with one row per UNIT under each processed PWORK and FLOOR, copying
    ''' the PWORK name, building name and floor name onto every unit row. A floor whose name
    ''' contains PARKING also gets a zero-area row with TYPE "0", so it appears in the table even
    ''' when it has no units.
    ''' </summary>
    Public Function readOccupationDetails(ByVal psNodeName As String, ByRef pvBldgCount As Object) As DataSet
        Dim objXMLNode As MSXML2.IXMLDOMNode
        Dim objDOMNodeList As MSXML2.IXMLDOMNodeList
        Dim objChildNode, objGrandChildNode, objNode, objUnitNode As MSXML2.IXMLDOMNode
        Dim _BuildingCount As Integer = 0
        Dim _intno As Integer = 0
        Dim _buildingName, _pworkName, _floorName As String
        Dim _NoOfPwork As Integer
        Dim objDataRow As DataRow
        Dim dsSanction As DataSet
        ' Called before any row is added. The rows below are built from rsOccupationDetails, and
        ' each column name written must exist in that table.
        CreateRecordSet()
        objDataRow = Nothing
        With rsOccupationDetails
        ' The entry point is the same as in readBuildingDetails: the first element with the
        ' requested tag, whose direct BUILDING children are walked in document order.
        For Each objXMLNode In objXML.getElementsByTagName(psNodeName).item(0).childNodes

            Select Case UCase(objXMLNode.nodeName)
                Case "BUILDING"
                    ' A BUILDING without a Name attribute throws here. The value is copied onto
                    ' every row of the building's units.
                    _buildingName = objXMLNode.attributes.getNamedItem("Name").text
                    For Each objChildNode In objXMLNode.childNodes
                        Select Case UCase(objChildNode.nodeName)
                            Case Is = "NO_OF_PWORK"
                                ' A blank NO_OF_PWORK leaves the previous count in place here,
                                ' rather than setting it to 0 as readBuildingDetails does.
                                If Trim(objChildNode.text) <> "" Then
                                    _NoOfPwork = Val(objChildNode.text)
                                End If
                            Case "PWORK"
                                ' As in readBuildingDetails, a positive count must already have
                                ' been read before a PWORK is processed.
                                If _NoOfPwork > 0 Then
                                    For Each objGrandChildNode In objChildNode.childNodes
                                        Select Case UCase(objGrandChildNode.nodeName)
                                            Case "PWORKNAME"
                                                _pworkName = objGrandChildNode.text
                                            ' No row is written per FLOOR here. Rows come only
                                            ' from a PARKING floor name or from UNIT elements.
                                            Case "FLOOR"

                                                For Each objNode In objGrandChildNode.childNodes
                                                    Select Case UCase(objNode.nodeName)
                                                        Case "NAME"
                                                            ' _floorName is not cleared per FLOOR. Units listed
                                                            ' before the NAME element, or on a floor without
                                                            ' one, carry the previous floor's name.
                                                            _floorName = objNode.text
                                                            ' InStr on the upper-cased name finds PARKING
                                                            ' anywhere, in any case, so "Basement Parking" and
                                                            ' "parking-1" both qualify. The placeholder is added
                                                            ' at the moment NAME is read, which places it before
                                                            ' that floor's unit rows.
                                                            If InStr(UCase(_floorName), "PARKING") > 0 Then
                                                                'Create a empty row  for parking
                                                                objDataRow = .NewRow()
                                                                objDataRow.BeginEdit()
                                                                objDataRow.Item("NAME") = _pworkName
                                                                objDataRow.Item("BuildingName") = _buildingName
                                                                objDataRow.Item("FLOORNAME") = _floorName
                                                                ' These are placeholder values: no unit number, zero
                                                                ' areas and TYPE "0", marking the row as a parking
                                                                ' entry without units.
                                                                objDataRow.Item("NO") = ""
                                                                objDataRow.Item("NETPROPAREA") = 0
                                                                objDataRow.Item("CARPET_AREA") = 0
                                                                objDataRow.Item("BUA") = 0
                                                                objDataRow.Item("BalconyArea") = 0
                                                                objDataRow.Item("TerraceArea") = 0
                                                                objDataRow.Item("TYPE") = "0"
                                                                .Rows.Add(objDataRow)
                                                                objDataRow.AcceptChanges()

                                                            End If

                                                        Case "RESI_FLAT"
                                                            For Each objUnitNode In objNode.childNodes
                                                                Select Case UCase(objUnitNode.nodeName)
                                                                    Case "UNIT"
                                                                        ' Each UNIT becomes its own row. NO and TYPE are
                                                                        ' copied as text and throw if the attribute is
                                                                        ' missing, while the four areas go through Val, so
                                                                        ' blank or non-numeric text gives 0.
                                                                        objDataRow = .NewRow()
                                                                        objDataRow.BeginEdit()
                                                                        objDataRow.Item("NAME") = _pworkName
                                                                        objDataRow.Item("BuildingName") = _buildingName
                                                                        objDataRow.Item("FLOORNAME") = _floorName
                                                                        objDataRow.Item("NO") = objUnitNode.attributes.getNamedItem("NO").text
                                                                        objDataRow.Item("NETPROPAREA") = Val(objUnitNode.attributes.getNamedItem("NetPropArea").text)
                                                                        objDataRow.Item("CARPET_AREA") = Val(objUnitNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                        objDataRow.Item("BUA") = Val(objUnitNode.attributes.getNamedItem("BUA").text)
                                                                        objDataRow.Item("BalconyArea") = Val(objUnitNode.attributes.getNamedItem("BalconyArea").text)
                                                                        ' TerraceArea is written as 0 for every unit,
                                                                        ' whatever group it comes from.
                                                                        objDataRow.Item("TerraceArea") = 0
                                                                        objDataRow.Item("TYPE") = objUnitNode.attributes.getNamedItem("TYPE").text
                                                                        .Rows.Add(objDataRow)
                                                                        ' AcceptChanges leaves the row Unchanged, as in
                                                                        ' readBuildingDetails.
                                                                        objDataRow.AcceptChanges()
                                                                End Select
                                                            Next
                                                        ' The NON_RESI_FLAT and IND_FLAT branches fill the
                                                        ' same columns in the same way. Rows from the three
                                                        ' groups differ only in the values taken from their
                                                        ' attributes.
                                                        Case "NON_RESI_FLAT"
                                                            For Each objUnitNode In objNode.childNodes
                                                                Select Case UCase(objUnitNode.nodeName)
                                                                    Case "UNIT"
                                                                        objDataRow = .NewRow()
                                                                        objDataRow.BeginEdit()
                                                                        objDataRow.Item("NAME") = _pworkName
                                                                        objDataRow.Item("BuildingName") = _buildingName
                                                                        objDataRow.Item("FLOORNAME") = _floorName
                                                                        objDataRow.Item("NO") = objUnitNode.attributes.getNamedItem("NO").text
                                                                        objDataRow.Item("NETPROPAREA") = Val(objUnitNode.attributes.getNamedItem("NetPropArea").text)
                                                                        objDataRow.Item("CARPET_AREA") = Val(objUnitNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                        objDataRow.Item("BUA") = Val(objUnitNode.attributes.getNamedItem("BUA").text)
                                                                        objDataRow.Item("BalconyArea") = Val(objUnitNode.attributes.getNamedItem("BalconyArea").text)
                                                                        objDataRow.Item("TerraceArea") = 0
                                                                        objDataRow.Item("TYPE") = objUnitNode.attributes.getNamedItem("TYPE").text
                                                                        .Rows.Add(objDataRow)
                                                                        objDataRow.AcceptChanges()
                                                                End Select
                                                            Next
                                                        Case "IND_FLAT"
                                                            For Each objUnitNode In objNode.childNodes
                                                                Select Case UCase(objUnitNode.nodeName)
                                                                    Case "UNIT"
                                                                        objDataRow = .NewRow()
                                                                        objDataRow.BeginEdit()
                                                                        objDataRow.Item("NAME") = _pworkName
                                                                        objDataRow.Item("BuildingName") = _buildingName
                                                                        objDataRow.Item("FLOORNAME") = _floorName
                                                                        objDataRow.Item("NO") = objUnitNode.attributes.getNamedItem("NO").text
                                                                        objDataRow.Item("NETPROPAREA") = Val(objUnitNode.attributes.getNamedItem("NetPropArea").text)
                                                                        objDataRow.Item("CARPET_AREA") = Val(objUnitNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                        objDataRow.Item("BUA") = Val(objUnitNode.attributes.getNamedItem("BUA").text)
                                                                        objDataRow.Item("BalconyArea") = Val(objUnitNode.attributes.getNamedItem("BalconyArea").text)
                                                                        objDataRow.Item("TerraceArea") = 0
                                                                        objDataRow.Item("TYPE") = objUnitNode.attributes.getNamedItem("TYPE").text
                                                                        .Rows.Add(objDataRow)
                                                                        objDataRow.AcceptChanges()
                                                                End Select
                                                            Next
                                                    End Select
                                                Next
                                        End Select
                                    Next
                                End If
                        End Select
                    Next

            End Select

        Next
        End With

        pvBldgCount = rsBuildingDetails.Rows.Count
        ' Callers find the table under this name inside the returned DataSet.
        rsOccupationDetails.TableName = "OCCUPATIONDETAILS"
        dsSanction = New DataSet
        ' Tables.Add throws ArgumentException if rsOccupationDetails already belongs to another
        ' DataSet.
        dsSanction.Tables.Add(rsOccupationDetails)
        Return dsSanction
    End Function

End Class
