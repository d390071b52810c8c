' Builds the empty, all-string DataTable schemas that the class keeps in its fields rsPlotDetails,
' rsBuildingDetails, rsBuildingFloorDetails, rsOccupationDetails and rsDiscretion, and fills the
' discretion table from the XML document held in objXML. Each schema builder takes no input, never
' sets its own return value and replaces its field with a new table, so rows held there before are
' dropped from the field. CreateRecordSet and CreateRecordSetForRevCaseAutoDCR both write
' rsPlotDetails and rsBuildingDetails with different column sets, so whichever runs last decides
' the columns later writers can use. readDESCRETIONS runs its own builder first, then turns one
' XML element's children into rows and hands back the table and its row count.
Imports System.Data
Partial Public Class clsDATAXML



    ''' <summary>
    ''' Defines the plot and building tables with the wider column set. Unlike CreateRecordSet, the
    ''' plot table here starts with PLOT_USE, carries current figures such as TOT_PERM_BUP_AREA and
    ''' CONSUME_FSI in place of PREV_ columns, and adds width, depth, parking and use-code columns;
    ''' the building table gains the columns from BLDG_SUBUSE on. It leaves rsOccupationDetails as
    ''' it was.
    ''' </summary>
    Private Function CreateRecordSetForRevCaseAutoDCR()
        'This is for Plot Related Info
        rsPlotDetails = New DataTable
        With rsPlotDetails
            ' The order of these Add calls fixes each column's ordinal, so any code reading or
            ' writing these columns by index depends on this exact sequence.
            .Columns.Add(New DataColumn("PLOT_USE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PLOT_STRUCTURE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("GROSS_PLOT_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NET_PLOT_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ZONE", Type.GetType("System.String")))
            ' The DEDUCTION_ group and the ADDITION_ group list the same ten categories in the
            ' same order, ending with OTHER; Road_Setback_Area, which has no ADDITION_
            ' counterpart, sits between the two groups.
            .Columns.Add(New DataColumn("DEDUCTION_ROAD_ACQUIR_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_DP_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_EXISTS_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_RESERV_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_AMENITY_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_OPEN_SPACE_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_INTERNAL_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_PROPACCESS_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_TRANSFORMER_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_OTHER", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("Road_Setback_Area", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_ROAD_ACQUIR_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_DP_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_EXISTS_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_RESERV_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_AMENITY_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_OPEN_SPACE_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_INTERNAL_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_PROPACCESS_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_TRANSFORMER_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_OTHER", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TDR_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("EXCESS_BALCONY", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TOT_PERM_BUP_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PERM_BUP_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PROP_BUP_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("EXISTING_BUA_AREA", Type.GetType("System.String")))
            ' The COMM_, RESI_, IND_ and SPECIAL_FSI names also exist in rsBuildingDetails, but
            ' the tables are separate, so a value written to one is not reflected in the other.
            .Columns.Add(New DataColumn("PERM_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TOTAL_BUP_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("CONSUME_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COMM_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("RESI_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("IND_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SPECIAL_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COVERAGE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TOTAL_PARKING", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("RECHARGING_PIT", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ROAD_WIDTH", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("AVERAGEPLOTWIDTH", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("AVERAGEPLOTDEPTH", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("Frontage", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("OPENPARKING", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PERM_COVERAGE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("EXISTING_COVERAGE", Type.GetType("System.String")))
            ' PLOT_SUBUSE, PLOT_USECODE and PLOT_SUBUSECODE exist only in this plot schema;
            ' writing them to a table built by CreateRecordSet raises an ArgumentException for an
            ' unknown column.
            .Columns.Add(New DataColumn("PLOT_SUBUSE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PLOT_USECODE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PLOT_SUBUSECODE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TOTALCONSTRUCTEDAREA", Type.GetType("System.String")))
        End With

        ' The first thirty-one columns, ID through BLDG_USE, match the building table of
        ' CreateRecordSet name for name and in order.
        rsBuildingDetails = New DataTable
        With rsBuildingDetails
            .Columns.Add(New DataColumn("ID", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NAME", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NO_OF_PWORK", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COVERAGE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("HEIGHT", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TERRACE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("STAIRCASE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("LIFT", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PASSAGE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NO_OF_TENEMENTS", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COMM_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("RESI_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("IND_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SPECIAL_FSI", Type.GetType("System.String")))
            ' Any exception from these six Add calls is caught and discarded. The failing column
            ' and those after it in this block are then missing, yet execution carries on with
            ' RESI_BAL, so the table can come out without some EXISTING_ columns and with no error
            ' reported.
            Try
                .Columns.Add(New DataColumn("PROF_OFF", Type.GetType("System.String")))
                .Columns.Add(New DataColumn("EXISTING_COMM_FSI", Type.GetType("System.String")))
                .Columns.Add(New DataColumn("EXISTING_PROF_OFF", Type.GetType("System.String")))
                .Columns.Add(New DataColumn("EXISTING_RESI_FSI", Type.GetType("System.String")))
                .Columns.Add(New DataColumn("EXISTING_IND_FSI", Type.GetType("System.String")))
                .Columns.Add(New DataColumn("EXISTING_SPECIAL_FSI", Type.GetType("System.String")))
            Catch ex As Exception
            End Try

            .Columns.Add(New DataColumn("RESI_BAL", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COMM_BAL", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("IND_BAL", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SPECIAL_BAL", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FRONT", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SIDE1", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SIDE2", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("REAR", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NAME_OF_PWORK", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FLOOR_NO", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("BLDG_USE", Type.GetType("System.String")))

            ' From here to the end the columns exist only in this building schema, so code filling
            ' them needs this method, not CreateRecordSet, to have run last.
            .Columns.Add(New DataColumn("BLDG_SUBUSE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COVEREDPARKINGAREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("WC_NO", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PROPOSED_FLOORS", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("EXISTING_FLOORS", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("WC_NO_EXISTING", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("BLDG_USECODE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("BLDG_SUBUSECODE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("RESICONSTRUCTEDAREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NONRESICONSTRUCTEDAREA", Type.GetType("System.String")))
        End With
    End Function

    ''' <summary>
    ''' Builds rsBuildingFloorDetails, a field neither plot and building builder touches, so its
    ''' call order relative to them does not matter. BUILDINGNO and FLOORNAME are plain strings;
    ''' nothing here links them to rows of rsBuildingDetails.
    ''' </summary>
    Private Function CreateRecordSetForFloorDetails()
        rsBuildingFloorDetails = New DataTable
        With rsBuildingFloorDetails
            .Columns.Add(New DataColumn("BUILDINGNO", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FLOORNAME", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TOTALPROPAREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TOTALCARPETAREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TOTALBUAAREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TOTALBALCONYAREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TOTALTERRACEAREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FloorHeight", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SlabArea", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("Stair", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("Lift", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("BuildingUse", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("Floor_PROPOSEDUSE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("Floor_EXISTINGUSE", Type.GetType("System.String")))
            ' The five proposed FLOOR columns are mirrored by five EXISTING_ columns in the same
            ' order. Unlike the building tables these Adds have no Try block, so a failing Add
            ' propagates to the caller.
            .Columns.Add(New DataColumn("FLOORCOMM_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FLOORPROF_OFF", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FLOORRESI_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FLOORIND_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FLOORSPECIAL_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("EXISTING_FLOORCOMM_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("EXISTING_FLOORPROF_OFF", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("EXISTING_FLOORRESI_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("EXISTING_FLOORIND_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("EXISTING_FLOORSPECIAL_FSI", Type.GetType("System.String")))
        End With
    End Function

    ''' <summary>
    ''' Builds a narrower plot table, a building table that stops at BLDG_USE, and
    ''' rsOccupationDetails. It overwrites the same two fields as CreateRecordSetForRevCaseAutoDCR,
    ''' so running it after that method discards the wider schemas.
    ''' </summary>
    Private Function CreateRecordSet()
        'This is for Plot Related Info
        rsPlotDetails = New DataTable
        Dim objColumn As New DataColumn
        With rsPlotDetails
            ' The first plot column is BLDG_USE here but PLOT_USE in the other schema, so code
            ' keyed on either name works with only one of them.
            .Columns.Add(New DataColumn("BLDG_USE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("BLDG_STRUCTURE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("GROSS_PLOT_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NET_PLOT_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ZONE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_ROAD_ACQUIR_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_DP_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_EXISTS_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_RESERV_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_AMENITY_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_OPEN_SPACE_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_INTERNAL_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_PROPACCESS_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_TRANSFORMER_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DEDUCTION_OTHER", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("Road_Setback_Area", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_ROAD_ACQUIR_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_DP_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_EXISTS_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_RESERV_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_AMENITY_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_OPEN_SPACE_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_INTERNAL_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_PROPACCESS_ROAD", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_TRANSFORMER_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("ADDITION_OTHER", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TDR_AREA", Type.GetType("System.String")))
            ' From here the two plot schemas diverge: this one has PREV_ columns and
            ' EXISTING_FLOOR_AREA. PERM_BUP_AREA, the four per-use FSI columns and COVERAGE are
            ' common to both.
            .Columns.Add(New DataColumn("PREV_EXCESS_BAL", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PREV_PERM_FLOOR_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PERM_BUP_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PERV_PROP_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("EXISTING_FLOOR_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PREV_PERM_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PREV_CONSUME_FSI", Type.GetType("System.String")))
            ' RESI_FSI comes before COMM_FSI here, the reverse of the other plot schema, which
            ' matters only to ordinal access.
            .Columns.Add(New DataColumn("RESI_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COMM_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("IND_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SPECIAL_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COVERAGE", Type.GetType("System.String")))

        End With
        ' Same thirty-one columns as the first part of the other building schema, including the
        ' Try block that silently skips the remaining EXISTING_ columns if one Add fails.
        rsBuildingDetails = New DataTable
        With rsBuildingDetails
            .Columns.Add(New DataColumn("ID", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NAME", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NO_OF_PWORK", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COVERAGE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("HEIGHT", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TERRACE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("STAIRCASE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("LIFT", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PASSAGE", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NO_OF_TENEMENTS", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COMM_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("RESI_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("IND_FSI", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SPECIAL_FSI", Type.GetType("System.String")))
            Try
                .Columns.Add(New DataColumn("PROF_OFF", Type.GetType("System.String")))
                .Columns.Add(New DataColumn("EXISTING_COMM_FSI", Type.GetType("System.String")))
                .Columns.Add(New DataColumn("EXISTING_PROF_OFF", Type.GetType("System.String")))
                .Columns.Add(New DataColumn("EXISTING_RESI_FSI", Type.GetType("System.String")))
                .Columns.Add(New DataColumn("EXISTING_IND_FSI", Type.GetType("System.String")))
                .Columns.Add(New DataColumn("EXISTING_SPECIAL_FSI", Type.GetType("System.String")))
            Catch ex As Exception
            End Try

            .Columns.Add(New DataColumn("RESI_BAL", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("COMM_BAL", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("IND_BAL", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SPECIAL_BAL", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FRONT", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SIDE1", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("SIDE2", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("REAR", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NAME_OF_PWORK", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FLOOR_NO", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("BLDG_USE", Type.GetType("System.String")))

        End With
        ' rsOccupationDetails is created only here, so it is Nothing, or still holds an earlier
        ' table, when only CreateRecordSetForRevCaseAutoDCR has run.
        rsOccupationDetails = New DataTable
        With rsOccupationDetails
            .Columns.Add(New DataColumn("NAME", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("BuildingName", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("FLOORNAME", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NO", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NETPROPAREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("CARPET_AREA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("BUA", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("BalconyArea", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TerraceArea", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("TYPE", Type.GetType("System.String")))
        End With

    End Function


    ''' <summary>
    ''' Reads the first element named psNodeName from objXML, makes each REMARK under each
    ''' DISCRETION child into one row of a new rsDiscretion, returns that table and writes its row
    ''' count into pvCount. objXML must already hold a loaded document; if no element has that name,
    ''' item(0) gives Nothing and reading its childNodes throws. Example: one DISCRETION with ID "3"
    ''' holding two REMARK elements, one without an ID attribute, gives two rows that both carry ID
    ''' "3" and that DISCRETION's NAME, the second with AUTODCRID "0.0"; pvCount becomes 2.
    ''' </summary>
    Public Function readDESCRETIONS(ByVal psNodeName As String, ByRef pvCount As Object) As DataTable
        Dim loNodeList As MSXML2.IXMLDOMNode
        Dim loSubNodeList As MSXML2.IXMLDOMNode
        Dim loSubNode As MSXML2.IXMLDOMNode
        Dim loSubSubNode As MSXML2.IXMLDOMNode
        Dim myRow As DataRow
        Dim discId, discName As String

        ' getElementsByTagName searches the whole document, and only the first match in document
        ' order is used.
        loNodeList = CType(objXML, MSXML2.IXMLDOMDocument2).getElementsByTagName(psNodeName).item(0)
        ' The table is rebuilt before reading, so each call starts from zero rows, and a table
        ' returned by an earlier call is no longer the one held in rsDiscretion.
        Call CreateRecordSetDESCRETIONS()

        With rsDiscretion
            ' Only direct children are visited. Element names are upper-cased before matching, so
            ' discretion and DISCRETION both count; other elements, text and comment nodes match
            ' no Case and are skipped.
            For Each loSubNode In loNodeList.childNodes
                Select Case UCase(loSubNode.nodeName)
                    Case "DISCRETION"
                        ' ID and NAME are read once per DISCRETION and copied into every REMARK
                        ' row under it. getNamedItem returns Nothing for a missing attribute, so a
                        ' DISCRETION lacking either throws here. Attribute names, unlike element
                        ' names, are matched case-sensitively by the DOM.
                        discId = loSubNode.attributes.getNamedItem("ID").text
                        discName = loSubNode.attributes.getNamedItem("NAME").text

                        For Each loSubSubNode In loSubNode.childNodes
                            Select Case UCase(loSubSubNode.nodeName)
                                Case "REMARK"
                                    ' Rows are made only for REMARK children, so a DISCRETION
                                    ' without any REMARK adds nothing.
                                    myRow = .NewRow
                                    myRow.BeginEdit()
                                    myRow.Item("ID") = discId
                                    myRow.Item("NAME") = discName
                                    ' The REMARK attribute is looked up as "Name" in mixed case,
                                    ' while the others are upper case. A REMARK missing Name,
                                    ' DESCRIPTION, REQDVAL or PROPVAL throws at that line.
                                    myRow.Item("REMARKNAME") = loSubSubNode.attributes.getNamedItem("Name").text
                                    myRow.Item("DESCRIPTION") = loSubSubNode.attributes.getNamedItem("DESCRIPTION").text
                                    myRow.Item("REQDVAL") = loSubSubNode.attributes.getNamedItem("REQDVAL").text
                                    myRow.Item("PROPVAL") = loSubSubNode.attributes.getNamedItem("PROPVAL").text
                                    ' ID is the one optional REMARK attribute. When it is absent
                                    ' the row gets the text "0.0", so AUTODCRID is never DBNull.
                                    If loSubSubNode.attributes.getNamedItem("ID") Is Nothing Then
                                        myRow.Item("AUTODCRID") = "0.0"
                                    Else
                                        myRow.Item("AUTODCRID") = loSubSubNode.attributes.getNamedItem("ID").text
                                    End If
                                    ' Adding first and then calling AcceptChanges ends the edit
                                    ' opened by BeginEdit and leaves the row Unchanged rather than
                                    ' Added, so GetChanges on the returned table reports none of
                                    ' these rows.
                                    .Rows.Add(myRow)
                                    myRow.AcceptChanges()
                            End Select
                        Next
                End Select
            Next
        End With
        ' The returned table is the same instance held in rsDiscretion until the next call
        ' replaces the field.
        readDESCRETIONS = rsDiscretion
        ' pvCount is a ByRef Object, so the caller's variable receives the Integer count boxed; an
        ' element with no REMARK grandchildren gives 0.
        pvCount = rsDiscretion.Rows.Count
    End Function

    ''' <summary>
    ''' Builds the seven string columns that readDESCRETIONS fills. Each row written there sets all
    ''' seven by name, so these names must match those writes or the writes throw.
    ''' </summary>
    Private Function CreateRecordSetDESCRETIONS()
        rsDiscretion = New DataTable

        With rsDiscretion
            .Columns.Add(New DataColumn("ID", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("NAME", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("REMARKNAME", Type.GetType("System.String")))
            ' AUTODCRID is fourth here although readDESCRETIONS writes it last; rows are filled by
            ' name, so its position matters only to ordinal access.
            .Columns.Add(New DataColumn("AUTODCRID", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("DESCRIPTION", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("REQDVAL", Type.GetType("System.String")))
            .Columns.Add(New DataColumn("PROPVAL", Type.GetType("System.String")))
        End With
    End Function
End Class
