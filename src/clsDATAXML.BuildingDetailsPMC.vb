' Totals the areas of every flat on every floor of the XML held in objXML and returns them as one
' table row per floor. The walk starts at the first element named psNodeName and descends through
' BUILDING, then PWORK, then FLOOR elements. For each floor it sums five area attributes from FLAT
' elements found under RESI_FLAT, NON_RESI_FLAT (directly or inside OFFICE, SHOP or PROF_OFFICE
' groups) and IND_FLAT. Rows go into the class-level table rsBuildingFloorDetails, which is
' wrapped in a new DataSet for the caller. The table's row count is passed back through
' pvBldgCount.
Imports System
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Web
Imports BPAMS.WF.DT
Imports BPAMS.WF.UI
Imports BPAMS.WF.AD
Imports System.Runtime.InteropServices
Imports seConfigBPAMS
Partial Public Class clsDATAXML
    ''' <summary>
    ''' pvBldgCount receives the row count of the whole result table, which is one row per FLOOR
    ''' element read, not a count of BUILDING elements.
    ''' </summary>
    Function readBuildingDetailsPMC(ByVal psNodeName As String, ByRef pvBldgCount As Object) As DataSet

        Dim rowBuildingFloorDetails As DataRow
        Dim lnBuildingCtr As Integer
        Dim lnTotalPropArea, lnTotalAreaCarpetArea, lnTotalBUAArea As Double
        Dim lnTotalBalconyArea, lnTotalTerraceArea As Double
        Dim lnNumOfWorks As Integer
        Dim lstrBuildingID, lstrFloorName As String
        ' This runs before the walk because the code below adds rows to rsBuildingFloorDetails and
        ' sets its columns by name, so that table must exist with those columns by now.
        CreateRecordSetForFloorDetails()
        ' The count starts at zero, so any PWORK that comes before a NO_OF_PWORK in a building is
        ' skipped. It is not reset per building, so a later building without NO_OF_PWORK reuses
        ' the previous building's value.
        lnNumOfWorks = 0
        lnBuildingCtr = 0
        Dim lNode As MSXML2.IXMLDOMNode
        Dim lFloorNode As MSXML2.IXMLDOMNode
        Dim lPWorkNode As MSXML2.IXMLDOMNode
        Dim lBuildingNode As MSXML2.IXMLDOMNode
        Dim lRoomNode As MSXML2.IXMLDOMNode
        Dim lAreasNode As MSXML2.IXMLDOMNode
        Dim lStatusNode As MSXML2.IXMLDOMNode

        Dim lNode1 As MSXML2.IXMLDOMNode
        Dim lNode2 As MSXML2.IXMLDOMNode
        Dim lNode3 As MSXML2.IXMLDOMNode
        Dim lNode4 As MSXML2.IXMLDOMNode
        Dim lNodePivot As MSXML2.IXMLDOMNode
        ' Only the first element with this tag is used. If none exists, item(0) yields Nothing and
        ' the loop below fails on its childNodes.
        lNodePivot = objXML.getElementsByTagName(psNodeName).item(0)
        rowBuildingFloorDetails = Nothing
        Dim lnFloorNodeCtr As Integer
        Dim lstrBuildingName As String
        Dim lstrPWorkName As String
        With rsBuildingFloorDetails
            For Each lBuildingNode In lNodePivot.childNodes
                ' UCase makes every element-name match case-insensitive. Children with any other
                ' name are ignored at each level.
                Select Case UCase(lBuildingNode.nodeName)
                    Case "BUILDING"
                        ' The Name attribute is read without a check, so a BUILDING element
                        ' lacking it raises an error here.
                        lstrBuildingName = lBuildingNode.attributes.getNamedItem("Name").text
                        For Each lPWorkNode In lBuildingNode.childNodes
                            Select Case UCase(lPWorkNode.nodeName)
                                Case "NO_OF_PWORK"
                                    ' The text is converted implicitly to Integer, so non-numeric
                                    ' text raises an error. The value is used only as the
                                    ' greater-than-zero gate below.
                                    lnNumOfWorks = lPWorkNode.text
                                Case "PWORK"
                                    If lnNumOfWorks > 0 Then
                                        ' The ID is kept only when it is non-blank. A PWORK with a
                                        ' blank ID therefore tags its floors with the last
                                        ' non-blank ID seen, or with Nothing if none has been seen
                                        ' yet. The ID attribute itself must exist.
                                        If Trim(lPWorkNode.attributes.getNamedItem("ID").text) <> "" Then lstrBuildingID = lPWorkNode.attributes.getNamedItem("ID").text
                                        For Each lFloorNode In lPWorkNode.childNodes
                                            Select Case UCase(lFloorNode.nodeName)
                                                Case "PWORKNAME"
                                                    lstrBuildingName = lFloorNode.text
                                                Case "FLOOR"
                                                    ' All five totals are reset per FLOOR, so each row
                                                    ' holds only that floor's sums.
                                                    lnTotalPropArea = 0
                                                    lnTotalAreaCarpetArea = 0
                                                    lnTotalBUAArea = 0
                                                    lnTotalBalconyArea = 0
                                                    lnTotalTerraceArea = 0
                                                    For Each lNode1 In lFloorNode.childNodes


                                                        ' Children are handled in document order, and that
                                                        ' order matters. NAME sets the floor name used by
                                                        ' the reset in Case Else, and anything after a reset
                                                        ' is still added.
                                                        Select Case UCase(lNode1.nodeName)

                                                            Case "NAME"
                                                                ' The floor name is not cleared between floors. A
                                                                ' FLOOR without a NAME child therefore gets the
                                                                ' previous floor's name.
                                                                lstrFloorName = lNode1.text
                                                            Case "RESI_FLAT"
                                                                For Each lNode In lNode1.childNodes
                                                                    Select Case UCase(lNode.nodeName)
                                                                        Case "FLAT"
                                                                            ' Val reads the leading numeric part of the text
                                                                            ' with "." as the decimal point. "120.5" adds 120.5,
                                                                            ' "80 sqft" adds 80, and blank text adds 0. A
                                                                            ' missing attribute makes getNamedItem return
                                                                            ' Nothing and raises an error.
                                                                            lnTotalPropArea = lnTotalPropArea + Val(lNode.attributes.getNamedItem("NetPropArea").text)
                                                                            lnTotalAreaCarpetArea = lnTotalAreaCarpetArea + Val(lNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                            lnTotalBUAArea = lnTotalBUAArea + Val(lNode.attributes.getNamedItem("BUA").text)
                                                                            lnTotalBalconyArea = lnTotalBalconyArea + Val(lNode.attributes.getNamedItem("BalconyArea").text)
                                                                            lnTotalTerraceArea = lnTotalTerraceArea + Val(lNode.attributes.getNamedItem("TerraceArea").text)
                                                                    End Select
                                                                Next
                                                            ' For non-residential flats, terrace area is never
                                                            ' read and 0 is added. TerraceArea is therefore
                                                            ' totalled only from RESI_FLAT and IND_FLAT flats.
                                                            Case "NON_RESI_FLAT"
                                                                For Each lNode In lNode1.childNodes
                                                                    Select Case UCase(lNode.nodeName)
                                                                        Case "FLAT"
                                                                            lnTotalPropArea = lnTotalPropArea + Val(lNode.attributes.getNamedItem("NetPropArea").text)
                                                                            lnTotalAreaCarpetArea = lnTotalAreaCarpetArea + Val(lNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                            lnTotalBUAArea = lnTotalBUAArea + Val(lNode.attributes.getNamedItem("BUA").text)
                                                                            lnTotalBalconyArea = lnTotalBalconyArea + Val(lNode.attributes.getNamedItem("BalconyArea").text)
                                                                            lnTotalTerraceArea = lnTotalTerraceArea + 0
                                                                        ' Office, shop and professional-office flats sit one
                                                                        ' level deeper, inside their group element. They
                                                                        ' contribute the same four attributes as direct
                                                                        ' NON_RESI_FLAT flats.
                                                                        Case "OFFICE"
                                                                            For Each lNode2 In lNode.childNodes
                                                                                Select Case UCase(lNode2.nodeName)
                                                                                    Case "FLAT"
                                                                                        lnTotalPropArea = lnTotalPropArea + Val(lNode2.attributes.getNamedItem("NetPropArea").text)
                                                                                        lnTotalAreaCarpetArea = lnTotalAreaCarpetArea + Val(lNode2.attributes.getNamedItem("CARPET_AREA").text)
                                                                                        lnTotalBUAArea = lnTotalBUAArea + Val(lNode2.attributes.getNamedItem("BUA").text)
                                                                                        lnTotalBalconyArea = lnTotalBalconyArea + Val(lNode2.attributes.getNamedItem("BalconyArea").text)
                                                                                        lnTotalTerraceArea = lnTotalTerraceArea + 0
                                                                                End Select
                                                                            Next
                                                                        Case "SHOP"
                                                                            For Each lNode2 In lNode.childNodes
                                                                                Select Case UCase(lNode2.nodeName)
                                                                                    Case "FLAT"
                                                                                        lnTotalPropArea = lnTotalPropArea + Val(lNode2.attributes.getNamedItem("NetPropArea").text)
                                                                                        lnTotalAreaCarpetArea = lnTotalAreaCarpetArea + Val(lNode2.attributes.getNamedItem("CARPET_AREA").text)
                                                                                        lnTotalBUAArea = lnTotalBUAArea + Val(lNode2.attributes.getNamedItem("BUA").text)
                                                                                        lnTotalBalconyArea = lnTotalBalconyArea + Val(lNode2.attributes.getNamedItem("BalconyArea").text)
                                                                                        lnTotalTerraceArea = lnTotalTerraceArea + 0
                                                                                End Select
                                                                            Next
                                                                        Case "PROF_OFFICE"
                                                                            For Each lNode2 In lNode.childNodes
                                                                                Select Case UCase(lNode2.nodeName)
                                                                                    Case "FLAT"
                                                                                        lnTotalPropArea = lnTotalPropArea + Val(lNode2.attributes.getNamedItem("NetPropArea").text)
                                                                                        lnTotalAreaCarpetArea = lnTotalAreaCarpetArea + Val(lNode2.attributes.getNamedItem("CARPET_AREA").text)
                                                                                        lnTotalBUAArea = lnTotalBUAArea + Val(lNode2.attributes.getNamedItem("BUA").text)
                                                                                        lnTotalBalconyArea = lnTotalBalconyArea + Val(lNode2.attributes.getNamedItem("BalconyArea").text)
                                                                                        lnTotalTerraceArea = lnTotalTerraceArea + 0
                                                                                End Select
                                                                            Next
                                                                    End Select
                                                                Next

                                                            Case "IND_FLAT"
                                                                For Each lNode In lNode1.childNodes
                                                                    Select Case UCase(lNode.nodeName)
                                                                        Case "FLAT"
                                                                            lnTotalPropArea = lnTotalPropArea + Val(lNode.attributes.getNamedItem("NetPropArea").text)
                                                                            lnTotalAreaCarpetArea = lnTotalAreaCarpetArea + Val(lNode.attributes.getNamedItem("CARPET_AREA").text)
                                                                            lnTotalBUAArea = lnTotalBUAArea + Val(lNode.attributes.getNamedItem("BUA").text)
                                                                            lnTotalBalconyArea = lnTotalBalconyArea + Val(lNode.attributes.getNamedItem("BalconyArea").text)
                                                                            lnTotalTerraceArea = lnTotalTerraceArea + Val(lNode.attributes.getNamedItem("TerraceArea").text)
                                                                    End Select
                                                                Next
                                                            ' Any other child element zeroes everything summed
                                                            ' so far on this floor once a floor name is
                                                            ' non-blank. For example, NAME, then a RESI_FLAT
                                                            ' whose flat has NetPropArea 100, then any
                                                            ' unrecognised element gives a row with 0. A
                                                            ' RESI_FLAT placed after that element would still be
                                                            ' added. Because the name carries over from earlier
                                                            ' floors, the reset can apply even before this
                                                            ' floor's NAME.
                                                            Case Else
                                                                If Trim(lstrFloorName) <> "" Then
                                                                    lnTotalPropArea = 0
                                                                    lnTotalAreaCarpetArea = 0
                                                                    lnTotalBUAArea = 0
                                                                    lnTotalBalconyArea = 0
                                                                    lnTotalTerraceArea = 0
                                                                End If
                                                        End Select
                                                    Next
                                                    ' A row is written for every FLOOR element, even one
                                                    ' with no flats, whose totals are then all 0.
                                                    Dim ldrFloor As DataRow
                                                    ldrFloor = .NewRow

                                                    ldrFloor.BeginEdit()
                                                    ldrFloor.Item("BUILDINGNO") = lstrBuildingID
                                                    ldrFloor.Item("FLOORNAME") = lstrFloorName
                                                    ldrFloor.Item("TOTALPROPAREA") = lnTotalPropArea
                                                    ldrFloor.Item("TOTALCARPETAREA") = lnTotalAreaCarpetArea
                                                    ldrFloor.Item("TOTALBUAAREA") = lnTotalBUAArea
                                                    ldrFloor.Item("TOTALBALCONYAREA") = lnTotalBalconyArea
                                                    ldrFloor.Item("TotalTerraceArea") = lnTotalTerraceArea
                                                    ' Calling AcceptChanges after Add marks the row
                                                    ' Unchanged rather than Added. GetChanges or a
                                                    ' DataAdapter update would therefore not see these
                                                    ' rows as new.
                                                    rsBuildingFloorDetails.Rows.Add(ldrFloor)
                                                    ldrFloor.AcceptChanges()
                                            End Select
                                        Next
                                    End If
                            End Select
                        Next
                End Select
            Next
        End With
        ' This is read after the walk, so it counts every row in the table.
        pvBldgCount = rsBuildingFloorDetails.Rows.Count
        ' Naming the table lets callers fetch it as ds.Tables("BUILDINGFLOORDETAILS").
        rsBuildingFloorDetails.TableName = "BUILDINGFLOORDETAILS"
        Dim ds As New DataSet
        ' A DataTable can belong to only one DataSet, so the table rsBuildingFloorDetails refers
        ' to here must not already be in another DataSet, or Add throws.
        ds.Tables.Add(rsBuildingFloorDetails)
        ' The DataSet is returned by assigning to the function name.
        readBuildingDetailsPMC = ds
    End Function
End Class
