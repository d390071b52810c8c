' Flattens one building section of an XML document into a single table of units and returns it in
' a new DataSet. It finds the first element named by the caller in objXML and walks BUILDING,
' PWORK, FLOOR and unit nodes, using the class's shared rsOccupationDetails table as the row
' target. Each row records the current PWORKNAME, the current floor NAME, the unit number, five
' area values and a TYPE code that marks how the row was reached. It also reports the row count of
' the shared rsBuildingDetails table through a ByRef argument, so both tables must be ready before
' the call.
Imports RALNETEC.DAL
Imports System.Data.OleDb
Imports RALNETEC.Verification

Partial Public Class clsDATAXML
#Region "Single Building Operations"
#Region "READ DATA"
    ''' <summary>
    ''' Reads units from the XML under the first psNodeName element, returns them in a DataSet
    ''' holding rsOccupationDetails, and sets pvBldgCount. TYPE codes are "0" for a parking floor,
    ''' "1" for a plain FLAT under RESI_FLAT, NON_RESI_FLAT or IND_FLAT, "2" for a shop, "3" for an
    ''' office and "4" for a professional office. Node names are matched after UCase, so "building"
    ''' and "Building" are treated the same, but attribute names are passed to getNamedItem exactly
    ''' as written.
    ''' </summary>
    Public Function readOccupationDetailsPMC(ByVal psNodeName As String, ByRef pvBldgCount As Object) As DataSet
        Dim lsBuildingName, lsFloorName As String
        ' CreateRecordSet runs before the walk, and every row below comes from
        ' rsOccupationDetails.NewRow. That table must therefore already have the NAME, FLOORNAME,
        ' NO, NETPROPAREA, CARPET_AREA, BUA, BalconyArea, TerraceArea and TYPE columns, or the
        ' first Item assignment throws an ArgumentException.
        Call CreateRecordSet()
        Dim lo As DataSet
        Dim loDataRow As DataRow
        Dim lnNoOfParkingFloor, lnTotalFlatForBlock As Integer
        Dim loCurrentNode, loFloorNode, loBuildingNode, loNode As MSXML2.IXMLDOMNode
        Dim loDomNodeSelect As MSXML2.IXMLDOMNode
        ' These values are set once for the whole call and never reset per building. A flat count
        ' read in one BUILDING stays in force for later BUILDING nodes until another NO_OF_PWORK
        ' replaces it.
        lnNoOfParkingFloor = 0 : lnTotalFlatForBlock = 0 : loDataRow = Nothing
        ' Only the first element with this tag name is used, and any later ones are ignored. If
        ' none exists, item(0) returns Nothing and reading childNodes on the next line throws.
        loDomNodeSelect = objXML.getElementsByTagName(psNodeName).item(0)
        ' Only BUILDING children of the selected node are examined; every other child is skipped
        ' without error.
        For Each loCurrentNode In loDomNodeSelect.childNodes
            Select Case UCase(loCurrentNode.nodeName)
                Case "BUILDING"
                    For Each loBuildingNode In loCurrentNode.childNodes
                        Select Case UCase(loBuildingNode.nodeName)
                            ' The count is read in document order, so NO_OF_PWORK has to come
                            ' before the PWORK nodes it gates. A blank or whitespace-only value
                            ' leaves the earlier count unchanged.
                            Case "NO_OF_PWORK"
                                If Not Trim(loBuildingNode.Text) = "" Then
                                    ' Val reads the leading number and ignores the rest, so "3"
                                    ' gives 3, "2 wings" gives 2, and "abc" gives 0, which shuts
                                    ' off the PWORK branch below.
                                    lnTotalFlatForBlock = Val(loBuildingNode.Text)
                                End If
                            Case "PWORK"
                                ' A PWORK node is read only while the count is positive. With
                                ' NO_OF_PWORK="0", or with NO_OF_PWORK missing from every building
                                ' so far, the whole PWORK subtree is skipped and adds no rows.
                                If lnTotalFlatForBlock > 0 Then
                                    For Each loFloorNode In loBuildingNode.childNodes
                                        Select Case UCase(loFloorNode.nodeName)
                                            Case "PWORKNAME"
                                                ' lsBuildingName carries over between PWORK nodes.
                                                ' If a PWORK has no PWORKNAME, or lists it after its
                                                ' FLOOR nodes, those rows get the previous PWORK's
                                                ' name, or Nothing for the first one.
                                                lsBuildingName = loFloorNode.Text
                                            Case "FLOOR"
                                                For Each loNode In loFloorNode.childNodes
                                                    Select Case UCase(loNode.nodeName)
                                                        Case "NAME"
                                                            ' lsFloorName works the same way. Unit nodes listed
                                                            ' before the floor's NAME are labelled with the
                                                            ' previous floor's name.
                                                            lsFloorName = loNode.Text
                                                            ' InStr gives a 1-based position and returns 0 when
                                                            ' the text is not found, and both sides are
                                                            ' upper-cased first. So "Basement Parking" and
                                                            ' "parking-1" each add a parking row, while "Stilt"
                                                            ' does not. The floor's other children are still
                                                            ' read as usual afterwards.
                                                            If InStr(UCase(lsFloorName), "PARKING") > 0 Then
                                                                loDataRow = rsOccupationDetails.NewRow
                                                                loDataRow.BeginEdit()

                                                                loDataRow.Item("NAME") = lsBuildingName
                                                                loDataRow.Item("FLOORNAME") = lsFloorName
                                                                ' A parking floor becomes one placeholder row with
                                                                ' an empty unit number and all areas zero, so it
                                                                ' still appears in the table alongside the units.
                                                                loDataRow.Item("NO") = ""
                                                                loDataRow.Item("NETPROPAREA") = 0
                                                                loDataRow.Item("CARPET_AREA") = 0
                                                                loDataRow.Item("BUA") = 0
                                                                loDataRow.Item("BalconyArea") = 0
                                                                loDataRow.Item("TerraceArea") = 0
                                                                loDataRow.Item("TYPE") = "0"

                                                                ' The row is added and then AcceptChanges marks it
                                                                ' Unchanged. As a result, GetChanges or an adapter
                                                                ' update on this table will not see rows loaded here
                                                                ' as new.
                                                                rsOccupationDetails.Rows.Add(loDataRow)
                                                                loDataRow.AcceptChanges()

                                                            End If
                                                        ' Only direct FLAT children of RESI_FLAT become
                                                        ' rows, and any other child name is skipped.
                                                        Case "RESI_FLAT"
                                                            '--------------------------------------------RESIDENTIAL
                                                            For Each loDomNode As MSXML2.IXMLDOMNode In loNode.childNodes
                                                                Select Case UCase(loDomNode.nodeName)
                                                                    Case "FLAT"
                                                                        loDataRow = rsOccupationDetails.NewRow
                                                                        loDataRow.BeginEdit()
                                                                        loDataRow.Item("NAME") = lsBuildingName
                                                                        loDataRow.Item("FLOORNAME") = lsFloorName
                                                                        '-----------------------OCCUPATION DETAILS ADD
                                                                        loDataRow.Item("NO") = loDomNode.attributes.getNamedItem("NO").text
                                                                        ' The four numeric areas go through Val, so "120.5"
                                                                        ' becomes 120.5 and an empty value becomes 0.
                                                                        loDataRow.Item("NETPROPAREA") = Val(loDomNode.attributes.getNamedItem("NetPropArea").text)
                                                                        loDataRow.Item("CARPET_AREA") = Val(loDomNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                        loDataRow.Item("BUA") = Val(loDomNode.attributes.getNamedItem("BUA").text)
                                                                        loDataRow.Item("BalconyArea") = Val(loDomNode.attributes.getNamedItem("BalconyArea").text)
                                                                        ' Unlike the other areas, TerraceArea is stored as
                                                                        ' the raw attribute text. Turning it into a value is
                                                                        ' left to the TerraceArea column's own type.
                                                                        loDataRow.Item("TerraceArea") = loDomNode.attributes.getNamedItem("TerraceArea").text
                                                                        loDataRow.Item("TYPE") = "1"

                                                                        rsOccupationDetails.Rows.Add(loDataRow)
                                                                        loDataRow.AcceptChanges()
                                                                End Select
                                                            Next
                                                        ' Non-residential floors mix direct FLAT children
                                                        ' with OFFICE, SHOP and PROF_OFFICE groups. The TYPE
                                                        ' code comes from which of these wrappers holds the
                                                        ' FLAT.
                                                        Case "NON_RESI_FLAT"
                                                            '--------------------------------------------NON RESIDENTIAL
                                                            For Each loDomNode As MSXML2.IXMLDOMNode In loNode.childNodes
                                                                Select Case UCase(loDomNode.nodeName)
                                                                    Case "FLAT"
                                                                        ' A FLAT placed directly under NON_RESI_FLAT is
                                                                        ' coded "1", the same as a residential flat, so only
                                                                        ' grouped units get their own codes.
                                                                        loDataRow = rsOccupationDetails.NewRow
                                                                        loDataRow.BeginEdit()
                                                                        loDataRow.Item("NAME") = lsBuildingName
                                                                        loDataRow.Item("FLOORNAME") = lsFloorName

                                                                        '-----------------------OCCUPATION DETAILS ADD
                                                                        loDataRow.Item("NO") = loDomNode.attributes.getNamedItem("NO").text
                                                                        loDataRow.Item("NETPROPAREA") = Val(loDomNode.attributes.getNamedItem("NetPropArea").text)
                                                                        loDataRow.Item("CARPET_AREA") = Val(loDomNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                        loDataRow.Item("BUA") = Val(loDomNode.attributes.getNamedItem("BUA").text)
                                                                        loDataRow.Item("BalconyArea") = Val(loDomNode.attributes.getNamedItem("BalconyArea").text)
                                                                        loDataRow.Item("TerraceArea") = loDomNode.attributes.getNamedItem("TerraceArea").text
                                                                        loDataRow.Item("TYPE") = "1"
                                                                        rsOccupationDetails.Rows.Add(loDataRow)
                                                                        loDataRow.AcceptChanges()
                                                                    ' Offices are one level deeper: each FLAT inside an
                                                                    ' OFFICE group becomes a row coded "3", and other
                                                                    ' children of the group are skipped.
                                                                    Case "OFFICE"
                                                                        For Each loLeaf As MSXML2.IXMLDOMNode In loDomNode.childNodes
                                                                            Select Case UCase(loLeaf.nodeName)
                                                                                Case "FLAT"
                                                                                    loDataRow = rsOccupationDetails.NewRow
                                                                                    loDataRow.BeginEdit()
                                                                                    loDataRow.Item("NAME") = lsBuildingName
                                                                                    loDataRow.Item("FLOORNAME") = lsFloorName

                                                                                    '-----------------------OCCUPATION DETAILS ADD
                                                                                    loDataRow.Item("NO") = loLeaf.attributes.getNamedItem("NO").text
                                                                                    loDataRow.Item("NETPROPAREA") = Val(loLeaf.attributes.getNamedItem("NetPropArea").text)
                                                                                    loDataRow.Item("CARPET_AREA") = Val(loLeaf.attributes.getNamedItem("CARPET_AREA").text)
                                                                                    loDataRow.Item("BUA") = Val(loLeaf.attributes.getNamedItem("BUA").text)
                                                                                    loDataRow.Item("BalconyArea") = Val(loLeaf.attributes.getNamedItem("BalconyArea").text)
                                                                                    loDataRow.Item("TerraceArea") = loLeaf.attributes.getNamedItem("TerraceArea").text
                                                                                    ' Offices get "3" even though they are handled
                                                                                    ' before shops, which get "2". The code follows the
                                                                                    ' node kind, not the order of the cases.
                                                                                    loDataRow.Item("TYPE") = "3"
                                                                                    rsOccupationDetails.Rows.Add(loDataRow)
                                                                                    loDataRow.AcceptChanges()
                                                                            End Select
                                                                        Next
                                                                    ' Each FLAT inside a SHOP group becomes a row coded
                                                                    ' "2", and it must have the same six attributes as
                                                                    ' any other FLAT.
                                                                    Case "SHOP"
                                                                        For Each loLeaf As MSXML2.IXMLDOMNode In loDomNode.childNodes
                                                                            Select Case UCase(loLeaf.nodeName)
                                                                                Case "FLAT"
                                                                                    loDataRow = rsOccupationDetails.NewRow
                                                                                    loDataRow.BeginEdit()
                                                                                    loDataRow.Item("NAME") = lsBuildingName
                                                                                    loDataRow.Item("FLOORNAME") = lsFloorName

                                                                                    '-----------------------OCCUPATION DETAILS ADD
                                                                                    loDataRow.Item("NO") = loLeaf.attributes.getNamedItem("NO").text
                                                                                    loDataRow.Item("NETPROPAREA") = Val(loLeaf.attributes.getNamedItem("NetPropArea").text)
                                                                                    loDataRow.Item("CARPET_AREA") = Val(loLeaf.attributes.getNamedItem("CARPET_AREA").text)
                                                                                    loDataRow.Item("BUA") = Val(loLeaf.attributes.getNamedItem("BUA").text)
                                                                                    loDataRow.Item("BalconyArea") = Val(loLeaf.attributes.getNamedItem("BalconyArea").text)
                                                                                    loDataRow.Item("TerraceArea") = loLeaf.attributes.getNamedItem("TerraceArea").text
                                                                                    loDataRow.Item("TYPE") = "2"
                                                                                    rsOccupationDetails.Rows.Add(loDataRow)
                                                                                    loDataRow.AcceptChanges()
                                                                            End Select
                                                                        Next
                                                                    ' Each FLAT inside a PROF_OFFICE group becomes a row
                                                                    ' coded "4". That makes four codes reachable under
                                                                    ' NON_RESI_FLAT: "1", "2", "3" and "4".
                                                                    Case "PROF_OFFICE"
                                                                        For Each loLeaf As MSXML2.IXMLDOMNode In loDomNode.childNodes
                                                                            Select Case UCase(loLeaf.nodeName)
                                                                                Case "FLAT"
                                                                                    loDataRow = rsOccupationDetails.NewRow
                                                                                    loDataRow.BeginEdit()
                                                                                    loDataRow.Item("NAME") = lsBuildingName
                                                                                    loDataRow.Item("FLOORNAME") = lsFloorName
                                                                                    '-----------------------OCCUPATION DETAILS ADD
                                                                                    loDataRow.Item("NO") = loLeaf.attributes.getNamedItem("NO").text
                                                                                    loDataRow.Item("NETPROPAREA") = Val(loLeaf.attributes.getNamedItem("NetPropArea").text)
                                                                                    loDataRow.Item("CARPET_AREA") = Val(loLeaf.attributes.getNamedItem("CARPET_AREA").text)
                                                                                    loDataRow.Item("BUA") = Val(loLeaf.attributes.getNamedItem("BUA").text)
                                                                                    loDataRow.Item("BalconyArea") = Val(loLeaf.attributes.getNamedItem("BalconyArea").text)
                                                                                    loDataRow.Item("TerraceArea") = loLeaf.attributes.getNamedItem("TerraceArea").text
                                                                                    loDataRow.Item("TYPE") = "4"
                                                                                    rsOccupationDetails.Rows.Add(loDataRow)
                                                                                    loDataRow.AcceptChanges()
                                                                            End Select
                                                                        Next
                                                                End Select
                                                            Next
                                                        ' Industrial floors have no subgroups. Their direct
                                                        ' FLAT children become rows coded "1", so in the
                                                        ' TYPE column they look the same as residential
                                                        ' flats.
                                                        Case "IND_FLAT"
                                                            '------------------------------------------------------INDUSTRIAL
                                                            For Each loDomNode As MSXML2.IXMLDOMNode In loNode.childNodes
                                                                Select Case UCase(loDomNode.nodeName)
                                                                    Case "FLAT"
                                                                        loDataRow = rsOccupationDetails.NewRow
                                                                        loDataRow.BeginEdit()
                                                                        loDataRow.Item("NAME") = lsBuildingName
                                                                        loDataRow.Item("FLOORNAME") = lsFloorName

                                                                        '-----------------------OCCUPATION DETAILS ADD
                                                                        loDataRow.Item("NO") = loDomNode.attributes.getNamedItem("NO").text
                                                                        loDataRow.Item("NETPROPAREA") = Val(loDomNode.attributes.getNamedItem("NetPropArea").text)
                                                                        loDataRow.Item("CARPET_AREA") = Val(loDomNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                        loDataRow.Item("BUA") = Val(loDomNode.attributes.getNamedItem("BUA").text)
                                                                        loDataRow.Item("BalconyArea") = Val(loDomNode.attributes.getNamedItem("BalconyArea").text)
                                                                        loDataRow.Item("TerraceArea") = loDomNode.attributes.getNamedItem("TerraceArea").text
                                                                        ' Industrial units can be told apart from
                                                                        ' residential ones only by the floor or building
                                                                        ' they sit on, since both are coded "1".
                                                                        loDataRow.Item("TYPE") = "1"
                                                                        rsOccupationDetails.Rows.Add(loDataRow)
                                                                        loDataRow.AcceptChanges()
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

        ' The building count is read from rsBuildingDetails as it stands after CreateRecordSet,
        ' not counted from BUILDING nodes here. This method adds no rows to that table, so the
        ' value reflects whatever filled it elsewhere.
        pvBldgCount = rsBuildingDetails.Rows.Count
        ' The table is renamed here, so callers can find it in the returned DataSet as
        ' "OCCUPATIONDETAILS" whatever name it had before.
        rsOccupationDetails.TableName = "OCCUPATIONDETAILS"
        lo = New DataSet()
        ' The shared table itself is placed in the new DataSet rather than a copy of it. A
        ' DataTable can belong to only one DataSet, so this Add throws an ArgumentException if
        ' rsOccupationDetails is still held by another DataSet.
        lo.Tables.Add(rsOccupationDetails)
        Return lo
    End Function
#End Region
#End Region
End Class
