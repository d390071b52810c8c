' Reads one record of payment details from an XML file into a fixed four-column DataTable, and
' writes colony and plot values into an existing XML file. readChallanPaymentBRARETEC loads the
' file named by msXMLPath. It calls CreateDataTablePaymentDetailsBRARETEC to replace the shared
' dtPaymentDetailsBRARETEC field with an empty table, then adds one row for each recognised column
' of the first PAYMENTDETAIL record. ColonyDetails_XML is filled through its properties.
' AddColonyDetailsNode then loads the target file, overwrites the first element named after each
' property through addColonyDetails, and saves the file once. CreateNode and CeateAttribute each
' load, change and save the file by themselves, so each call is a full round trip to disk.
Imports System
Imports System.Xml
Imports System.Data
Partial Public Class clsDATAXML

    ''' <summary>
    ''' Builds one row per matched column, giving each row an ID code plus Area, Rate and Amount
    ''' taken from the same first record. For example, AREADEVRESI="120", RATEDEVRESI="10" and
    ''' AMTDEVRESI="1200" give the row ID "7", Area 120, Rate 10, Amount 1200. Rows appear in the
    ''' order the columns occur in the XML, not in ID order. Columns that match no case, such as the
    ''' RATE and AMT columns themselves, add nothing.
    ''' </summary>
    Public Function readChallanPaymentBRARETEC() As DataTable
        Dim clsDs As New DataSet
        ' The Using block closes the reader before any processing starts. Clearing XmlResolver
        ' stops the reader from fetching external DTDs or entities named in the file.
        Using xrPayment As New XmlTextReader(msXMLPath)
            xrPayment.XmlResolver = Nothing
            ' ReadXml infers tables from the element structure, so a repeated PAYMENTDETAIL
            ' element becomes a table whose columns are its child element names.
            clsDs.ReadXml(xrPayment)
        End Using
        ' If the file has no PAYMENTDETAIL table this is Nothing, and the loop below throws
        ' NullReferenceException. If the table has no rows, Rows(0) throws instead.
        Dim dtColmunName As DataTable = clsDs.Tables("PAYMENTDETAIL")
        ' Replaces the shared table on every call, so rows never pile up across calls. A table
        ' returned by an earlier call keeps its own rows.
        Call CreateDataTablePaymentDetailsBRARETEC()
        Dim dblValue As Double
        With dtPaymentDetailsBRARETEC
            Dim dcColumn As DataColumn
            Dim dcRow As DataRow
            For Each dcColumn In dtColmunName.Columns
                ' Parsed for every column, but only the case branches use it. Val reads the
                ' leading numeric text and gives 0 for text that is not numeric, so "12.5 sq"
                ' becomes 12.5 and "abc" becomes 0.
                dblValue = Val(dtColmunName.Rows(0).Item(dcColumn.ColumnName))
                ' UCase makes the element-name match case-insensitive, so "areadevresi" also
                ' matches.
                Select Case UCase(dcColumn.ColumnName)
                    Case "AREADEVRESI" 'R0
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        ' BeginEdit puts the new row in edit mode. AcceptChanges below ends that
                        ' edit and marks the row Unchanged rather than Added, so the returned
                        ' table reports no pending changes.
                        dcRow.BeginEdit()
                        ' ID is a String column, so the code is stored as the text "7".
                        dcRow.Item("ID") = 7
                        dcRow.Item("Area") = dblValue
                        ' The matching rate and amount columns are looked up by name in the same
                        ' record. If either is absent, DataRow.Item throws ArgumentException and
                        ' the whole read fails.
                        dblValue = Val(dtColmunName.Rows(0).Item("RATEDEVRESI"))
                        ' The Double is converted to the Decimal column type when it is assigned.
                        dcRow.Item("Rate") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("AMTDEVRESI"))
                        dcRow.Item("Amount") = dblValue
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        ' Commits the row just added. Without this, callers that check row state
                        ' or call GetChanges would see every row as newly added.
                        dcRow.AcceptChanges()
                    Case "AREADEVCOM"  'R1
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        dcRow.BeginEdit()
                        dcRow.Item("ID") = 8
                        dcRow.Item("Area") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("RATEDEVCOM"))
                        dcRow.Item("Rate") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("AMTDEVCOM"))
                        dcRow.Item("Amount") = dblValue
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        dcRow.AcceptChanges()
                    Case "AREADEVIND" 'R2
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        dcRow.BeginEdit()
                        dcRow.Item("ID") = 9
                        dcRow.Item("Area") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("RATEDEVIND"))
                        dcRow.Item("Rate") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("AMTDEVIND"))
                        dcRow.Item("Amount") = dblValue
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        dcRow.AcceptChanges()
                    Case "AREASCRUTINYRESI" 'R3
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        dcRow.BeginEdit()
                        dcRow.Item("ID") = 2
                        dcRow.Item("Area") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("RATESCRUTINYRESI"))
                        dcRow.Item("Rate") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("AMTSCRUTINYRESI"))
                        dcRow.Item("Amount") = dblValue
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        dcRow.AcceptChanges()
                    Case "AREASCRUTINYCOM" 'R4
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        dcRow.BeginEdit()
                        dcRow.Item("ID") = 3
                        dcRow.Item("Area") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("RATESCRUTINYCOM"))
                        dcRow.Item("Rate") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("AMTSCRUTINYCOM"))
                        dcRow.Item("Amount") = dblValue
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        dcRow.AcceptChanges()
                    Case "AREASCRUTINYIND" 'R5
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        dcRow.BeginEdit()
                        dcRow.Item("ID") = 4
                        dcRow.Item("Area") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("RATESCRUTINYIND"))
                        dcRow.Item("Rate") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("AMTSCRUTINYIND"))
                        dcRow.Item("Amount") = dblValue
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        dcRow.AcceptChanges()
                    ' This fee has only one value, so it becomes the Amount, with Area and Rate
                    ' fixed at 0.
                    Case "COMPUNDFEES" 'R6
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        dcRow.BeginEdit()
                        dcRow.Item("ID") = 5
                        dcRow.Item("Area") = 0
                        dcRow.Item("Rate") = 0
                        dcRow.Item("Amount") = dblValue
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        dcRow.AcceptChanges()
                    ' Same shape as the fee row above: a single value becomes Amount, Area and
                    ' Rate are 0, and the ID is 52.
                    Case "OTHER" 'R6
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        dcRow.BeginEdit()
                        dcRow.Item("ID") = 52
                        dcRow.Item("Amount") = dblValue
                        dcRow.Item("Area") = 0
                        dcRow.Item("Rate") = 0
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        dcRow.AcceptChanges()
                    ' The second set of scrutiny columns uses hyphenated element names. ReadXml
                    ' keeps these unchanged as column names, so both the Case labels and the
                    ' partner lookups must match them exactly.
                    Case "AREA-SCRUT-RESI-2"  'R3
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        dcRow.BeginEdit()
                        dcRow.Item("ID") = 16
                        dcRow.Item("Area") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("RATE-SCRUT-RESI-2"))
                        dcRow.Item("Rate") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("AMOUNT-SCRUT-RESI-2"))
                        dcRow.Item("Amount") = dblValue
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        dcRow.AcceptChanges()
                    Case "AREA-SCRUT-COMM-2" 'R4
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        dcRow.BeginEdit()
                        dcRow.Item("ID") = 17
                        dcRow.Item("Area") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("RATE-SCRUT-COMM-2"))
                        dcRow.Item("Rate") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("AMOUNT-SCRUT-COMM-2"))
                        dcRow.Item("Amount") = dblValue
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        dcRow.AcceptChanges()
                    Case "AREA-SCRUT-IND-2" 'R5
                        dcRow = dtPaymentDetailsBRARETEC.NewRow
                        dcRow.BeginEdit()
                        dcRow.Item("ID") = 18
                        dcRow.Item("Area") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("RATE-SCRUT-IND-2"))
                        dcRow.Item("Rate") = dblValue
                        dblValue = Val(dtColmunName.Rows(0).Item("AMOUNT-SCRUT-IND-2"))
                        dcRow.Item("Amount") = dblValue
                        dtPaymentDetailsBRARETEC.Rows.Add(dcRow)
                        dcRow.AcceptChanges()
                End Select
            Next
        End With
        ' Returns the shared field itself, so a later call to this method or to
        ' CreateDataTablePaymentDetailsBRARETEC swaps in a new table and does not change the one
        ' returned here.
        Return dtPaymentDetailsBRARETEC
    End Function
    ''' <summary>
    ''' Works only through its side effect of resetting the field. It declares no return type and
    ''' returns nothing, so callers ignore its result.
    ''' </summary>
    Private Function CreateDataTablePaymentDetailsBRARETEC()

        dtPaymentDetailsBRARETEC = New DataTable
        With dtPaymentDetailsBRARETEC
            ' These column names must match the names assigned in readChallanPaymentBRARETEC, or
            ' the assignments there throw ArgumentException.
            .Columns.Add(New DataColumn("ID", System.Type.GetType("System.String")))
            .Columns.Add(New DataColumn("Area", System.Type.GetType("System.Decimal")))
            .Columns.Add(New DataColumn("Rate", System.Type.GetType("System.Decimal")))
            .Columns.Add(New DataColumn("Amount", System.Type.GetType("System.Decimal")))
        End With
    End Function
    '2379 
    Public Function chkForExcapeSequence(ByVal msStr As String) As String


        ' "&" must be replaced first. Otherwise the "&" inside "&lt;" and "&gt;" would be escaped
        ' again. For example, "a<b & c" becomes "a&lt;b &amp; c".
        msStr = Replace(msStr, "&", "&amp;")
        ' Only &, < and > are escaped, so the result is fit for element text but leaves quotes
        ' untouched inside attribute values. For example, 5>3 & 2<4 becomes 5&gt;3 &amp; 2&lt;4.
        msStr = Replace(msStr, "<", "&lt;")
        msStr = Replace(msStr, ">", "&gt;")

        Return msStr


    End Function
End Class
''' <summary>
''' Holds colony and plot values as plain strings, each named after the XML element it fills.
''' Property getters and setters pass values straight to their fields, with no conversion or checks.
''' </summary>
Public Class ColonyDetails_XML
    ''' <summary>
    ''' Every field starts as "" rather than Nothing, so an unset property writes an empty element
    ''' instead of failing in addColonyDetails.
    ''' </summary>
    Private mlCOLONYTYPE As String = ""
    Private mlCOLONYNAME As String = ""
    Private mlPLOTNAME As String = ""
    Private mlPERMI_BUP As String = ""
    Private mlPERMI_FSIFACTOR As String = ""
    Private mlPERMI_COVERAGE As String = ""
    Private mlPERMI_BLDGLINE As String = ""
    Private mlPERMI_ROADWIDENINGAREA As String = ""
    Private mlPERMI_RECREATIONALAREA As String = ""
    Private mlPERMI_AMENITYAREA As String = ""
    Private mlPERMI_LANDUSE As String = ""
    Private mlPERMI_MEANSOFACCESSWIDTH As String = ""
    Private mlPERMI_NETPLOTAREA As String = ""
    Private mlPERMI_BUPEXISTING As String = ""
    Private mlPLOTDISTFMAEROD As String = ""
    Private mlSPECIAL_CASE_FSI As String = ""
    Private mlSUBAREAZONE As String = ""
    Private mlEXT_FSI As String = ""
    Private mlGROUP_HSG As String = ""
    Private mlIsColonyVerified As String = ""
    Private mlIsCommonParkingAvl As String = ""
    'Added to Store Architectural Detials in Colony XML.
    Private mlBUILDINGTYPE As String = ""
    Private mlPLOT_CATEGORY As String = ""
    Private mlPLOT_LENGTH As String = ""
    Private mlPLOT_DEPTH As String = ""
    Private mlMARGIN_FRONT As String = ""
    Private mlMARGIN_REAR As String = ""
    Private mlMARGIN_SIDE1 As String = ""
    Private mlMARGIN_SIDE1_FRONT As String = ""
    Private mlMARGIN_SIDE2 As String = ""
    Private mlMARGIN_SIDE2_FRONT As String = ""
    Private mlMARGIN_PROJECTIONS As String = ""
    Private mlPLINTH_HEIGHT As String = ""
    Private mlBOUNDARY_TYPE As String = ""
    Private mlBOUNDARY_HEIGHT As String = ""
    Private mlCORNER_RADIUS As String = ""
    Private mlGATE_TYPE As String = ""
    Private mlWICKET_GATE As String = ""
    ''' <summary>
    ''' Like all properties in this class, this is a direct pass-through; no value is validated or
    ''' trimmed.
    ''' </summary>
    Public Property COLONYTYPE() As String
        Get
            Return mlCOLONYTYPE
        End Get
        Set(ByVal Value As String)
            mlCOLONYTYPE = Value
        End Set
    End Property
    Public Property COLONYNAME() As String
        Get
            Return mlCOLONYNAME
        End Get
        Set(ByVal Value As String)
            mlCOLONYNAME = Value
        End Set
    End Property
    Public Property PLOTNAME() As String
        Get
            Return mlPLOTNAME
        End Get
        Set(ByVal Value As String)
            mlPLOTNAME = Value
        End Set
    End Property
    Public Property PERMI_BUP() As String
        Get
            Return mlPERMI_BUP
        End Get
        Set(ByVal Value As String)
            mlPERMI_BUP = Value
        End Set
    End Property
    Public Property PERMI_FSIFACTOR() As String
        Get
            Return mlPERMI_FSIFACTOR
        End Get
        Set(ByVal Value As String)
            mlPERMI_FSIFACTOR = Value
        End Set
    End Property
    Public Property PERMI_COVERAGE() As String
        Get
            Return mlPERMI_COVERAGE
        End Get
        Set(ByVal Value As String)
            mlPERMI_COVERAGE = Value
        End Set
    End Property
    Public Property PERMI_BLDGLINE() As String
        Get
            Return mlPERMI_BLDGLINE
        End Get
        Set(ByVal Value As String)
            mlPERMI_BLDGLINE = Value
        End Set
    End Property

    Public Property PERMI_ROADWIDENINGAREA() As String
        Get
            Return mlPERMI_ROADWIDENINGAREA
        End Get
        Set(ByVal Value As String)
            mlPERMI_ROADWIDENINGAREA = Value
        End Set
    End Property
    Public Property PERMI_RECREATIONALAREA() As String
        Get
            Return mlPERMI_RECREATIONALAREA
        End Get
        Set(ByVal Value As String)
            mlPERMI_RECREATIONALAREA = Value
        End Set
    End Property
    Public Property PERMI_AMENITYAREA() As String
        Get
            Return mlPERMI_AMENITYAREA
        End Get
        Set(ByVal Value As String)
            mlPERMI_AMENITYAREA = Value
        End Set
    End Property
    Public Property PERMI_LANDUSE() As String
        Get
            Return mlPERMI_LANDUSE
        End Get
        Set(ByVal Value As String)
            mlPERMI_LANDUSE = Value
        End Set
    End Property
    Public Property PERMI_MEANSOFACCESSWIDTH() As String
        Get
            Return mlPERMI_MEANSOFACCESSWIDTH
        End Get
        Set(ByVal Value As String)
            mlPERMI_MEANSOFACCESSWIDTH = Value
        End Set
    End Property
    Public Property PERMI_NETPLOTAREA() As String
        Get
            Return mlPERMI_NETPLOTAREA
        End Get
        Set(ByVal Value As String)
            mlPERMI_NETPLOTAREA = Value
        End Set
    End Property
    Public Property PERMI_BUPEXISTING() As String
        Get
            Return mlPERMI_BUPEXISTING
        End Get
        Set(ByVal Value As String)
            mlPERMI_BUPEXISTING = Value
        End Set
    End Property

    Public Property PLOTDISTFMAEROD() As String
        Get
            Return mlPLOTDISTFMAEROD
        End Get
        Set(ByVal Value As String)
            mlPLOTDISTFMAEROD = Value
        End Set
    End Property
    Public Property SPECIAL_CASE_FSI() As String
        Get
            Return mlSPECIAL_CASE_FSI
        End Get
        Set(ByVal Value As String)
            mlSPECIAL_CASE_FSI = Value
        End Set
    End Property
    Public Property SUBAREAZONE() As String
        Get
            Return mlSUBAREAZONE
        End Get
        Set(ByVal Value As String)
            mlSUBAREAZONE = Value
        End Set
    End Property
    Public Property EXT_FSI() As String
        Get
            Return mlEXT_FSI
        End Get
        Set(ByVal Value As String)
            mlEXT_FSI = Value
        End Set
    End Property
    Public Property GROUP_HSG() As String
        Get
            Return mlGROUP_HSG
        End Get
        Set(ByVal Value As String)
            mlGROUP_HSG = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept as text rather than Boolean, so whatever string the caller sets is written to the file
    ''' unchanged.
    ''' </summary>
    Public Property IsColonyVerified() As String
        Get
            Return mlIsColonyVerified
        End Get
        Set(ByVal Value As String)
            mlIsColonyVerified = Value
        End Set
    End Property
    Public Property IsCommonParkingAvl() As String
        Get
            Return mlIsCommonParkingAvl
        End Get
        Set(ByVal Value As String)
            mlIsCommonParkingAvl = Value
        End Set
    End Property
    '*******************Added to Store Architectural Details in Colony XML*************************************************

    Public Property BUILDINGTYPE() As String
        Get
            Return mlBUILDINGTYPE
        End Get
        Set(ByVal Value As String)
            mlBUILDINGTYPE = Value
        End Set
    End Property
    Public Property PLOT_CATEGORY() As String
        Get
            Return mlPLOT_CATEGORY
        End Get
        Set(ByVal Value As String)
            mlPLOT_CATEGORY = Value
        End Set
    End Property
    Public Property PLOT_LENGTH() As String
        Get
            Return mlPLOT_LENGTH
        End Get
        Set(ByVal Value As String)
            mlPLOT_LENGTH = Value
        End Set
    End Property
    Public Property PLOT_DEPTH() As String
        Get
            Return mlPLOT_DEPTH
        End Get
        Set(ByVal Value As String)
            mlPLOT_DEPTH = Value
        End Set
    End Property
    Public Property MARGIN_FRONT() As String
        Get
            Return mlMARGIN_FRONT
        End Get
        Set(ByVal Value As String)
            mlMARGIN_FRONT = Value
        End Set
    End Property
    Public Property MARGIN_REAR() As String
        Get
            Return mlMARGIN_REAR
        End Get
        Set(ByVal Value As String)
            mlMARGIN_REAR = Value
        End Set
    End Property
    Public Property MARGIN_SIDE1() As String
        Get
            Return mlMARGIN_SIDE1
        End Get
        Set(ByVal Value As String)
            mlMARGIN_SIDE1 = Value
        End Set
    End Property
    Public Property MARGIN_SIDE1_FRONT() As String
        Get
            Return mlMARGIN_SIDE1_FRONT
        End Get
        Set(ByVal Value As String)
            mlMARGIN_SIDE1_FRONT = Value
        End Set
    End Property
    Public Property MARGIN_SIDE2() As String
        Get
            Return mlMARGIN_SIDE2
        End Get
        Set(ByVal Value As String)
            mlMARGIN_SIDE2 = Value
        End Set
    End Property

    Public Property MARGIN_SIDE2_FRONT() As String
        Get
            Return mlMARGIN_SIDE2_FRONT
        End Get
        Set(ByVal Value As String)
            mlMARGIN_SIDE2_FRONT = Value
        End Set
    End Property
    Public Property MARGIN_PROJECTIONS() As String
        Get
            Return mlMARGIN_PROJECTIONS
        End Get
        Set(ByVal Value As String)
            mlMARGIN_PROJECTIONS = Value
        End Set
    End Property
    Public Property PLINTH_HEIGHT() As String
        Get
            Return mlPLINTH_HEIGHT
        End Get
        Set(ByVal Value As String)
            mlPLINTH_HEIGHT = Value
        End Set
    End Property
    Public Property BOUNDARY_TYPE() As String
        Get
            Return mlBOUNDARY_TYPE
        End Get
        Set(ByVal Value As String)
            mlBOUNDARY_TYPE = Value
        End Set
    End Property
    Public Property BOUNDARY_HEIGHT() As String
        Get
            Return mlBOUNDARY_HEIGHT
        End Get
        Set(ByVal Value As String)
            mlBOUNDARY_HEIGHT = Value
        End Set
    End Property
    Public Property CORNER_RADIUS() As String
        Get
            Return mlCORNER_RADIUS
        End Get
        Set(ByVal Value As String)
            mlCORNER_RADIUS = Value
        End Set
    End Property
    Public Property GATE_TYPE() As String
        Get
            Return mlGATE_TYPE
        End Get
        Set(ByVal Value As String)
            mlGATE_TYPE = Value
        End Set
    End Property
    Public Property WICKET_GATE() As String
        Get
            Return mlWICKET_GATE
        End Get
        Set(ByVal Value As String)
            mlWICKET_GATE = Value
        End Set
    End Property
    '**************************************************End of Added to Store Architectural Details in Colony XML*************************************************
    Public Sub AddColonyDetailsNode(ByVal XMLFilePath As String)
        '2st level node
        Dim xmldoc As XmlDocument
        ' Each property overwrites the first existing element with its name; no elements are
        ' created. If any of the first group of elements is missing, addColonyDetails throws
        ' before Save, and the file stays as it was.
        xmldoc = New XmlDocument()
        ' Clearing XmlResolver stops Load from fetching external DTDs or entities named in the
        ' file.
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(XMLFilePath)
        'Creating ChildNode            
        addColonyDetails(xmldoc, "COLONYTYPE", Me.COLONYTYPE)
        addColonyDetails(xmldoc, "COLONYNAME", Me.COLONYNAME)
        addColonyDetails(xmldoc, "PLOTNAME", Me.PLOTNAME)
        addColonyDetails(xmldoc, "PERMI_BUP", Me.PERMI_BUP)
        addColonyDetails(xmldoc, "PERMI_FSIFACTOR", Me.PERMI_FSIFACTOR)
        addColonyDetails(xmldoc, "PERMI_COVERAGE", Me.PERMI_COVERAGE)
        addColonyDetails(xmldoc, "PERMI_BLDGLINE", Me.PERMI_BLDGLINE)
        addColonyDetails(xmldoc, "PERMI_ROADWIDENINGAREA", Me.PERMI_ROADWIDENINGAREA)
        addColonyDetails(xmldoc, "PERMI_RECREATIONALAREA", Me.PERMI_RECREATIONALAREA)
        addColonyDetails(xmldoc, "PERMI_AMENITYAREA", Me.PERMI_AMENITYAREA)
        addColonyDetails(xmldoc, "PERMI_LANDUSE", Me.PERMI_LANDUSE)
        addColonyDetails(xmldoc, "PERMI_MEANSOFACCESSWIDTH", Me.PERMI_MEANSOFACCESSWIDTH)
        addColonyDetails(xmldoc, "PERMI_NETPLOTAREA", Me.PERMI_NETPLOTAREA)
        addColonyDetails(xmldoc, "PERMI_BUPEXISTING", Me.PERMI_BUPEXISTING)
        addColonyDetails(xmldoc, "PLOTDISTFMAEROD", Me.PLOTDISTFMAEROD)
        addColonyDetails(xmldoc, "SPECIAL_CASE_FSI", Me.SPECIAL_CASE_FSI)
        addColonyDetails(xmldoc, "SUBAREAZONE", Me.SUBAREAZONE)
        addColonyDetails(xmldoc, "EXT_FSI", Me.EXT_FSI)
        addColonyDetails(xmldoc, "GROUP_HSG", Me.GROUP_HSG)
        addColonyDetails(xmldoc, "IsColonyVerified", Me.IsColonyVerified)
        addColonyDetails(xmldoc, "IsCommonParkingAvl", Me.IsCommonParkingAvl)
        ' Errors in the architectural group are swallowed. If, say, MARGIN_REAR is missing from
        ' the file, the fields after it are skipped but the fields already written are still saved
        ' below.
        Try
            ' Only BUILDINGTYPE is skipped when empty, so an existing value in the file survives
            ' an unset property. Every other property overwrites its element even with "".
            If Me.BUILDINGTYPE <> "" Then
                addColonyDetails(xmldoc, "BUILDINGTYPE", Me.BUILDINGTYPE)
            End If

            addColonyDetails(xmldoc, "PLOT_CATEGORY", Me.PLOT_CATEGORY)
            addColonyDetails(xmldoc, "PLOT_LENGTH", Me.PLOT_LENGTH)
            addColonyDetails(xmldoc, "PLOT_DEPTH", Me.PLOT_DEPTH)
            addColonyDetails(xmldoc, "MARGIN_FRONT", Me.MARGIN_FRONT)
            addColonyDetails(xmldoc, "MARGIN_REAR", Me.MARGIN_REAR)
            addColonyDetails(xmldoc, "MARGIN_SIDE1", Me.MARGIN_SIDE1)
            addColonyDetails(xmldoc, "MARGIN_SIDE1_FRONT", Me.MARGIN_SIDE1_FRONT)
            addColonyDetails(xmldoc, "MARGIN_SIDE2", Me.MARGIN_SIDE2)
            addColonyDetails(xmldoc, "MARGIN_SIDE2_FRONT", Me.MARGIN_SIDE2_FRONT)
            addColonyDetails(xmldoc, "MARGIN_PROJECTIONS", Me.MARGIN_PROJECTIONS)
            addColonyDetails(xmldoc, "PLINTH_HEIGHT", Me.PLINTH_HEIGHT)
            addColonyDetails(xmldoc, "BOUNDARY_TYPE", Me.BOUNDARY_TYPE)
            addColonyDetails(xmldoc, "BOUNDARY_HEIGHT", Me.BOUNDARY_HEIGHT)
            addColonyDetails(xmldoc, "CORNER_RADIUS", Me.CORNER_RADIUS)
            addColonyDetails(xmldoc, "GATE_TYPE", Me.GATE_TYPE)
            addColonyDetails(xmldoc, "WICKET_GATE", Me.WICKET_GATE)
        Catch ex As Exception

        End Try
        ' Rewrites the whole file at the same path. XmlDocument.Load and Save with a path open and
        ' close the file themselves, so no handle stays open afterwards.
        xmldoc.Save(XMLFilePath)
        xmldoc = Nothing
    End Sub
    ''' <summary>
    ''' Sets the text of the first element in document order whose name matches NodeName, replacing
    ''' all of its existing children. Because InnerXml parses markup, the value is escaped first, so
    ''' "A&amp;B &lt;1&gt;" becomes "A&amp;amp;B &amp;lt;1&amp;gt;" and is stored as the text
    ''' A&amp;B &lt;1&gt;. If NodeValue is Nothing, the first Replace call throws
    ''' NullReferenceException.
    ''' </summary>
    Public Sub addColonyDetails(ByVal xmldoc As XmlDocument, ByVal NodeName As String, ByVal NodeValue As String)
        ' The name match is case-sensitive and searches the whole document. If no element matches,
        ' Item(0) returns Nothing and the InnerXml assignment throws.
        Dim xmlNode As XmlNode = xmldoc.GetElementsByTagName(NodeName).Item(0)
        ' The & must be escaped before < and >, or the & in "&lt;" and "&gt;" would be escaped a
        ' second time.
        NodeValue = NodeValue.Replace("&", "&amp;")
        NodeValue = NodeValue.Replace("<", "&lt;")
        NodeValue = NodeValue.Replace(">", "&gt;")
        ' Quotes need no escaping in element text, but escaping them does no harm: "&quot;" parses
        ' back to a plain quote character.
        NodeValue = NodeValue.Replace("""", "&quot;")
        xmlNode.InnerXml = NodeValue
    End Sub
    ''' <summary>
    ''' Appends a new child element under the first element named ParentNode and saves at once. An
    ''' element with the same name is added again even if one exists, and addColonyDetails later
    ''' writes only to the first one in document order. If ParentNode is not found, xmlNode is
    ''' Nothing and AppendChild throws before the save, so the file is unchanged.
    ''' </summary>
    Public Sub CreateNode(ByVal XMLFilePath As String, ByVal ParentNode As String, ByVal NodeName As String, ByVal NodeValue As String)
        '2st level node
        Dim xmldoc As XmlDocument
        Dim xmlNode As XmlNode
        Dim xmlElement As XmlElement

        xmldoc = New XmlDocument()
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(XMLFilePath)
        'Creating Parent Node
        xmlNode = xmldoc.GetElementsByTagName(ParentNode).Item(0)
        'Creating ChildNode
        xmlElement = xmldoc.CreateElement(NodeName)
        xmlNode.AppendChild(xmlElement)
        ' InnerText escapes the value itself, so unlike addColonyDetails this needs no manual
        ' escaping. Setting it after AppendChild gives the same result as setting it before.
        xmlElement.InnerText = NodeValue
        xmldoc.Save(XMLFilePath)
        xmldoc = Nothing
    End Sub
    ''' <summary>
    ''' Adds an attribute to the first element named ParentNode, or overwrites it if it already
    ''' exists, then saves at once. The value is written as given; the serializer escapes it when
    ''' saving.
    ''' </summary>
    Public Sub CeateAttribute(ByVal XMLFilePath As String, ByVal ParentNode As String, ByVal AttributeName As String, ByVal AttributeValue As String)
        Dim xmldoc As XmlDocument
        Dim xmlNode As XmlNodeList
        Dim xmlElement As XmlElement

        xmldoc = New XmlDocument()
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(XMLFilePath)
        xmlNode = xmldoc.GetElementsByTagName(ParentNode)
        ' GetElementsByTagName returns only elements, so the cast holds. If the list is empty,
        ' Item(0) is Nothing and SetAttribute throws before the file is saved.
        xmlElement = CType(xmlNode.Item(0), XmlElement)
        xmlElement.SetAttribute(AttributeName, AttributeValue)
        xmldoc.Save(XMLFilePath)
        ' Clearing the variable only drops the reference; the file was already closed by Save.
        xmldoc = Nothing
    End Sub

End Class
