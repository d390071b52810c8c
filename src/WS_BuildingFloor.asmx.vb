Imports System.Web
Imports System.Web.Services

Imports System.Web.Services.Protocols
Imports System.ComponentModel


Imports System.Web.Script.Services

Imports System.Xml

Imports RALNETEC.BPAMS
Imports System.Data.SqlClient
Imports FENDALIO
Imports System.Data

''' <summary>
''' Web service class that serves building floor rows as an XML string, for a grid under the "Grid"
''' root element. Because of the ScriptService attribute, the web methods can also be called from
''' client script. The service keeps no fields, so each call builds its document from scratch.
''' </summary>
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
<ScriptService()> _
Public Class WS_BuildingFloor
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Returns a grid document holding one "I" row per floor. Rows come from the stored floors of
    ''' BuildingID, padded up to Buildingfloor rows, or are all blank when nothing is stored. Any
    ''' exception, from the data call or from the row builders, is swallowed and replaced by
    ''' ServiceCommonFunctions.GetTGBlank().
    ''' </summary>
    <WebMethod()> _
    Public Function GetBuildingFloor(ByVal BuildingID As Integer, ByVal Buildingfloor As Integer) As String

        Dim rDoc As XmlDocument
        Dim rKey, B As XmlElement
        Dim dtDoc As New DataTable
        Try

            ' Only the first table of the returned DataSet is read. If it has no rows, the method
            ' falls through to the blank-row branch.
            Dim objProjectBuildingFloors As New B_ProjectBuildingFloors
            dtDoc = objProjectBuildingFloors.GetBuildingFloorsByBuildingId(BuildingID).Tables(0)

            ' The tree built here is Grid > (element from GetTGKey) > Body > B. Every floor row is
            ' appended under the innermost B, which is passed down as R.
            rDoc = New XmlDocument()
            rKey = rDoc.CreateElement("Grid")
            rDoc.AppendChild(rKey)
            rKey.AppendChild(ServiceCommonFunctions.GetTGKey(rDoc))


            B = rDoc.CreateElement("Body")
            rKey.AppendChild(B)
            Dim R = rDoc.CreateElement("B")
            B.AppendChild(R)
            ' Stored data takes priority. Blank rows are generated from the requested count only
            ' when the building has no floor records at all.
            If (dtDoc.Rows.Count > 0) Then
                FillGetBuildingFloor(dtDoc, rDoc, R, Buildingfloor)
            Else
                ' No start index is passed, so blank rows begin at SrNo 1. For example,
                ' Buildingfloor = 4 gives rows with SrNo 1 to 4 and FloorId 0. A count of zero or
                ' less produces an empty B element.
                FillBuildingFloor(rDoc, R, Buildingfloor, BuildingID)
            End If


            ' InnerXml of the document is the serialized Grid element with no XML declaration,
            ' since none was added.
            Return rDoc.InnerXml

        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank()
        End Try

    End Function
    ''' <summary>
    ''' Appends blank floor rows numbered from buidlingStart + 1 up to Buildingfloor. For example,
    ''' start 3 and Buildingfloor 5 add SrNo 4 and 5. When buidlingStart &gt;= Buildingfloor the
    ''' loop does not run and nothing is added. FloorId 0 and zeroed area attributes mark these rows
    ''' as having no stored record.
    ''' </summary>
    Private Sub FillBuildingFloor(ByRef resourceXml As XmlDocument, ByRef B As XmlElement, ByVal Buildingfloor As Integer, ByVal BuildingID As Integer, Optional ByVal buidlingStart As Integer = 0)
        Dim iRow As XmlElement
        Dim sUnits As String
        Dim sEnums As String
        ' A new CALRERABuildingDetails instance is created per call. Its BuildingUse and
        ' BuildingSubUse values become the Use and FloorSubUse of every blank row.
        Dim objPromoterDetails As New CALRERABuildingDetails

        Dim count As Integer = 0
        Dim iCount As Integer = buidlingStart
        For count = iCount To Buildingfloor - 1
            iRow = resourceXml.CreateElement("I")
            iRow.SetAttribute("IsChecked", "0")
            ' SrNo is 1-based, while count is the 0-based loop position. With a nonzero start,
            ' numbering continues from the stored rows instead of restarting.
            iRow.SetAttribute("SrNo", count + 1)

            sUnits = ""
            sEnums = ""
            ' The floor-name option lists are rebuilt for every row and attached to each one.
            ' Unlike FillGetBuildingFloor, no FloorName value and no FloorSubUseEnum lists are set
            ' on these rows.
            FloorName(sUnits, sEnums)
            iRow.SetAttribute("FloorNameEnum", sUnits)
            iRow.SetAttribute("FloorNameEnumKeys", sEnums)
            iRow.SetAttribute("SlabArea", "")
            iRow.SetAttribute("FloorHeight", "")
            iRow.SetAttribute("Use", objPromoterDetails.BuildingUse)
            iRow.SetAttribute("FloorSubUse", objPromoterDetails.BuildingSubUse)
            sUnits = ""
            sEnums = ""
            iRow.SetAttribute("ResFloorArea", 0)
            iRow.SetAttribute("ComFloorArea", 0)
            iRow.SetAttribute("IndFloorArea", 0)
            iRow.SetAttribute("SpeFloorArea", 0)
            iRow.SetAttribute("ParFloorArea", 0)
            iRow.SetAttribute("SerFloorArea", 0)
            iRow.SetAttribute("BuildingId", BuildingID)
            iRow.SetAttribute("FloorId", 0)
            B.AppendChild(iRow)
        Next
    End Sub

    ''' <summary>
    ''' Writes one row per stored floor, copying its columns into attributes, then tops up with
    ''' blank rows. The top-up runs when fewer records exist than Buildingfloor. A missing column
    ''' name in dtDoc throws, and GetBuildingFloor turns that into the blank grid.
    ''' </summary>
    Private Sub FillGetBuildingFloor(ByVal dtDoc As DataTable, ByRef resourceXml As XmlDocument, ByRef B As XmlElement, ByVal Buildingfloor As Integer)
        Dim BuildingID As Integer
        Dim iRow As XmlElement
        Dim sUnits As String
        Dim sEnums As String
        Dim objPromoterDetails As New CALRERABuildingDetails
        Dim count As Integer = 0
        ' After this For loop ends, count equals dtDoc.Rows.Count. The check and the top-up call
        ' below both rely on that value.
        For count = 0 To dtDoc.Rows.Count - 1
            iRow = resourceXml.CreateElement("I")
            iRow.SetAttribute("IsChecked", "0")
            iRow.SetAttribute("SrNo", count + 1)

            sUnits = ""
            sEnums = ""
            FloorName(sUnits, sEnums)
            iRow.SetAttribute("FloorNameEnum", sUnits)
            iRow.SetAttribute("FloorNameEnumKeys", sEnums)
            ' The stored FloorName is written beside the full FloorName option lists. A name that
            ' matches one of those entries lines up with its key.
            iRow.SetAttribute("FloorName", dtDoc.Rows(count)("FloorName").ToString)
            iRow.SetAttribute("SlabArea", dtDoc.Rows(count)("TotalSlabArea").ToString)
            iRow.SetAttribute("FloorHeight", dtDoc.Rows(count)("FloorHeight").ToString)
            iRow.SetAttribute("Use", dtDoc.Rows(count)("FloorUse").ToString)
            sUnits = ""
            sEnums = ""


            ' FloorUse is read as text and passed to an Integer parameter, so it is converted
            ' implicitly. A non-numeric or empty value throws here. Each row gets its own sub-use
            ' lists, which depend on that row's use.
            fillSubUse(dtDoc.Rows(count)("FloorUse").ToString, sUnits, sEnums)
            iRow.SetAttribute("FloorSubUseEnum", sUnits)
            iRow.SetAttribute("FloorSubUseEnumKeys", sEnums)
            iRow.SetAttribute("FloorSubUse", dtDoc.Rows(count)("FloorSubUse").ToString)
            iRow.SetAttribute("ResFloorArea", dtDoc.Rows(count)("Residential_Area").ToString)
            iRow.SetAttribute("ComFloorArea", dtDoc.Rows(count)("Commercial_Area").ToString)
            iRow.SetAttribute("IndFloorArea", dtDoc.Rows(count)("Industrial_Area").ToString)
            iRow.SetAttribute("SpeFloorArea", dtDoc.Rows(count)("Special_Area").ToString)
            iRow.SetAttribute("ParFloorArea", dtDoc.Rows(count)("ParkingArea").ToString)
            iRow.SetAttribute("SerFloorArea", dtDoc.Rows(count)("ServiceArea").ToString)
            iRow.SetAttribute("BuildingId", dtDoc.Rows(count)("BuildingId").ToString)
            ' The last row's BuildingId is kept so that padded blank rows carry the same building.
            ' CInt throws if the column holds DBNull.
            BuildingID = CInt(dtDoc.Rows(count)("BuildingId"))
            iRow.SetAttribute("FloorId", dtDoc.Rows(count)("FloorId").ToString)
            B.AppendChild(iRow)
        Next
        ' This skips the top-up only when the stored count exactly equals Buildingfloor. For
        ' example, 5 stored rows with Buildingfloor 3 still reach the call below, but its loop
        ' runs from 5 to 2 and adds nothing. All stored rows are kept either way.
        If (count = Buildingfloor) Then
            Return
        End If
        ' This continues numbering after the stored rows. For example, 3 stored rows and
        ' Buildingfloor 5 give count = 3, so blank rows with SrNo 4 and 5 are appended.
        FillBuildingFloor(resourceXml, B, Buildingfloor, BuildingID, count)

    End Sub
    Protected Sub fileAttach(ByVal docId As Integer, ByVal iProposalId As Integer)


    End Sub

    ''' <summary>
    ''' Fills two parallel pipe-separated lists of sub-use choices for a parent use id. The lists
    ''' hold display text in enums and matching ids in enumKeys. Entry n of one corresponds to entry
    ''' n of the other, so they must always be extended together.
    ''' </summary>
    Private Sub fillSubUse(ByVal parentId As Integer, ByRef enums As String, ByRef enumKeys As String)
        Dim objBPTCLookup As New BP_Misc
        Dim dsSubuseList As DataSet
        ' The lookup is given parentId, the "TCDataSource" string and -1. Only the first table is
        ' read, and each row must have Description and ID columns.
        dsSubuseList = objBPTCLookup.GetMyDetailByParentId(parentId, "TCDataSource", -1)
        ' Both lists start with a placeholder pair, "Select" shown against key 0, ahead of the
        ' looked-up entries. Each string begins with "|", so every entry, the first included,
        ' follows a delimiter.
        enums = "|Select"
        enumKeys = "|0"
        Dim iR As Integer = 0
        ' With no lookup rows, the result is just "|Select" and "|0". With two rows, for example,
        ' enums becomes "|Select|A|B" and enumKeys becomes "|0|idA|idB".
        For iR = 0 To dsSubuseList.Tables(0).Rows.Count - 1
            enums += "|" + dsSubuseList.Tables(0).Rows(iR)("Description")
            enumKeys = enumKeys + "|" + dsSubuseList.Tables(0).Rows(iR)("ID").ToString
        Next
    End Sub

    ''' <summary>
    ''' Builds the fixed floor-name choice lists. Each list has the "Select"/"0" placeholder
    ''' followed by 147 floor names in the same order. The key of each floor is its own label text,
    ''' so the stored FloorName value is the name itself. Any entry added, removed or reordered in
    ''' one list must be mirrored in the other to keep positions aligned.
    ''' </summary>
    Private Sub FloorName(ByRef enums As String, ByRef enumKeys As String)
        enums = "|Select"
        enumKeys = "|0"
        ' Display labels are listed from basement levels up through ground, numbered floors and
        ' terrace. Keys further down repeat these labels exactly.
        enums += "|BASEMENT FIRST FLOOR"
        enums += "|BASEMENT SECOND FLOOR"
        enums += "|BASEMENT THIRD FLOOR"
        enums += "|BASEMENT FOURTH FLOOR"
        enums += "|BASEMENT FIFTH FLOOR"
        enums += "|BASEMENT FLOOR"
        enums += "|CELLAR FLOOR"

        enums += "|PARKING FLOOR"
        enums += "|GROUND FLOOR"
        enums += "|GROUND AND PARKING FLOOR"

        enums += "|FIRST FLOOR"
        enums += "|SECOND FLOOR"
        enums += "|THIRD FLOOR"
        enums += "|FOURTH FLOOR"
        enums += "|FIFTH FLOOR"
        enums += "|SIXTH FLOOR"
        enums += "|SEVENTH FLOOR"
        enums += "|EIGHTH FLOOR"
        enums += "|NINTH FLOOR"
        enums += "|TENTH FLOOR"


        enums += "|ELEVENTH FLOOR"
        enums += "|TWELFTH FLOOR"
        enums += "|THIRTEENTH FLOOR"
        enums += "|FOURTEENTH FLOOR"
        enums += "|FIFTEENTH FLOOR"
        enums += "|SIXTEENTH FLOOR"
        enums += "|SEVENTEENTH FLOOR"
        enums += "|EIGHTEENTH FLOOR"
        enums += "|NINETEENTH FLOOR"
        enums += "|TWENTIETH FLOOR"

        enums += "|TWENTYFIRST FLOOR"
        enums += "|TWENTYSECOND FLOOR"
        enums += "|TWENTYTHIRD FLOOR"
        enums += "|TWENTYFOURTH FLOOR"
        enums += "|TWENTYFIFTH FLOOR"
        enums += "|TWENTYSIXTH FLOOR"
        enums += "|TWENTYSEVENTH FLOOR"
        enums += "|TWENTYEIGHTH FLOOR"
        enums += "|TWENTYNINETH FLOOR"

        enums += "|THIRTIETH FLOOR"
        enums += "|THIRTYFIRST FLOOR"
        enums += "|THIRTYSECOND FLOOR"
        enums += "|THIRTYTHIRD FLOOR"
        enums += "|THIRTYFOURTH FLOOR"
        enums += "|THIRTYFIFTH FLOOR"
        enums += "|THIRTYSIXTH FLOOR"
        enums += "|THIRTYSEVENTH FLOOR"
        enums += "|THIRTYEIGHTH FLOOR"
        enums += "|THIRTYNINTH FLOOR"

        enums += "|FORTIETH FLOOR"
        enums += "|FORTYFIRST FLOOR"
        enums += "|FORTYSECOND FLOOR"
        enums += "|FORTYTHIRD FLOOR"
        enums += "|FORTYFOURTH FLOOR"
        enums += "|FORTYFIFTH FLOOR"
        enums += "|FORTYSIXTH FLOOR"
        enums += "|FORTYSEVENTH FLOOR"
        enums += "|FORTYEIGHTH FLOOR"
        enums += "|FORTYNINTH FLOOR"

        enums += "|FIFTIETH FLOOR"
        enums += "|FIFTYFIRST FLOOR"
        enums += "|FIFTYSECOND FLOOR"
        enums += "|FIFTYTHIRD FLOOR"
        enums += "|FIFTYFOURTH FLOOR"
        enums += "|FIFTYFIFTH FLOOR"
        enums += "|FIFTYSIXTH FLOOR"
        enums += "|FIFTYSEVENTH FLOOR"
        enums += "|FIFTYEIGHTH FLOOR"
        enums += "|FIFTYNINTH FLOOR"

        enums += "|SIXTIETH FLOOR"
        enums += "|SIXTYFIRST FLOOR"
        enums += "|SIXTYSECOND FLOOR"
        enums += "|SIXTYTHIRD FLOOR"
        enums += "|SIXTYFOURTH FLOOR"
        enums += "|SIXTYFIFTH FLOOR"
        enums += "|SIXTYSIXTH FLOOR"
        enums += "|SIXTYSEVENTH FLOOR"
        enums += "|SIXTYEIGHTH FLOOR"
        enums += "|SIXTYNINTH FLOOR"


        enums += "|SEVENTIETH FLOOR"
        enums += "|SEVENTYFIRST FLOOR"
        enums += "|SEVENTYSECOND FLOOR"
        enums += "|SEVENTYTHIRD FLOOR"
        enums += "|SEVENTYFOURTH FLOOR"
        enums += "|SEVENTYFIFTH FLOOR"
        enums += "|SEVENTYSIXTH FLOOR"
        enums += "|SEVENTYSEVENTH FLOOR"
        enums += "|SEVENTYEIGHTH FLOOR"
        enums += "|SEVENTYNINTH FLOOR"

        enums += "|EIGHTIETH FLOOR"
        enums += "|EIGHTYFIRST FLOOR"
        enums += "|EIGHTYSECOND FLOOR"
        enums += "|EIGHTYTHIRD FLOOR"
        enums += "|EIGHTYFOURTH FLOOR"
        enums += "|EIGHTYFIFTH FLOOR"
        enums += "|EIGHTYSIXTH FLOOR"
        enums += "|EIGHTYSEVENTH FLOOR"
        enums += "|EIGHTYEIGHTH FLOOR"
        enums += "|EIGHTYNINTH FLOOR"

        enums += "|NINETIETH FLOOR"
        enums += "|NINETYFIRST FLOOR"
        enums += "|NINETYSECOND FLOOR"
        enums += "|NINETYTHIRD FLOOR"
        enums += "|NINETYFOURTH FLOOR"
        enums += "|NINETYFIFTH FLOOR"
        enums += "|NINETYSIXTH FLOOR"
        enums += "|NINETYSEVENTH FLOOR"
        enums += "|NINETYEIGHTH FLOOR"
        enums += "|NINETYNINTH FLOOR"

        enums += "|ONE HUNDRED FLOOR"
        enums += "|ONE HUNDRED FIRST FLOOR"
        enums += "|ONE HUNDRED SECOND FLOOR"
        enums += "|ONE HUNDRED THIRD FLOOR"
        enums += "|ONE HUNDRED FOURTH FLOOR"
        enums += "|ONE HUNDRED FIFTH FLOOR"
        enums += "|ONE HUNDRED SIXTH FLOOR"
        enums += "|ONE HUNDRED SEVENTH FLOOR"
        enums += "|ONE HUNDRED EIGHTH FLOOR"
        enums += "|ONE HUNDRED NINTH FLOOR"
        enums += "|ONE HUNDRED TENTH FLOOR"


        enums += "|ONE HUNDRED ELEVENTH FLOOR"
        enums += "|ONE HUNDRED TWELFTH FLOOR"
        ' This label and the next lack the word "FLOOR". The key list repeats the same text, so
        ' the display text and key for these two still match.
        enums += "|ONE HUNDRED THIRTEENTH"
        enums += "|ONE HUNDRED FOURTEENTH"
        enums += "|ONE HUNDRED FIFTEENTH FLOOR"
        enums += "|ONE HUNDRED SIXTEENTH FLOOR"
        enums += "|ONE HUNDRED SEVENTEENTH FLOOR"
        enums += "|ONE HUNDRED EIGHTEENTH FLOOR"
        enums += "|ONE HUNDRED NINETEENTH FLOOR"
        enums += "|ONE HUNDRED TWENTIETH FLOOR"
        enums += "|TERRACE FLOOR"


        ' The key list mirrors the display list entry for entry. The only difference is that the
        ' placeholder key is "0" instead of "Select".
        enumKeys += "|BASEMENT FIRST FLOOR"
        enumKeys += "|BASEMENT SECOND FLOOR"
        enumKeys += "|BASEMENT THIRD FLOOR"
        enumKeys += "|BASEMENT FOURTH FLOOR"
        enumKeys += "|BASEMENT FIFTH FLOOR"
        enumKeys += "|BASEMENT FLOOR"
        enumKeys += "|CELLAR FLOOR"

        enumKeys += "|PARKING FLOOR"
        enumKeys += "|GROUND FLOOR"
        enumKeys += "|GROUND AND PARKING FLOOR"

        enumKeys += "|FIRST FLOOR"
        enumKeys += "|SECOND FLOOR"
        enumKeys += "|THIRD FLOOR"
        enumKeys += "|FOURTH FLOOR"
        enumKeys += "|FIFTH FLOOR"
        enumKeys += "|SIXTH FLOOR"
        enumKeys += "|SEVENTH FLOOR"
        enumKeys += "|EIGHTH FLOOR"
        enumKeys += "|NINTH FLOOR"
        enumKeys += "|TENTH FLOOR"


        enumKeys += "|ELEVENTH FLOOR"
        enumKeys += "|TWELFTH FLOOR"
        enumKeys += "|THIRTEENTH FLOOR"
        enumKeys += "|FOURTEENTH FLOOR"
        enumKeys += "|FIFTEENTH FLOOR"
        enumKeys += "|SIXTEENTH FLOOR"
        enumKeys += "|SEVENTEENTH FLOOR"
        enumKeys += "|EIGHTEENTH FLOOR"
        enumKeys += "|NINETEENTH FLOOR"
        enumKeys += "|TWENTIETH FLOOR"

        enumKeys += "|TWENTYFIRST FLOOR"
        enumKeys += "|TWENTYSECOND FLOOR"
        enumKeys += "|TWENTYTHIRD FLOOR"
        enumKeys += "|TWENTYFOURTH FLOOR"
        enumKeys += "|TWENTYFIFTH FLOOR"
        enumKeys += "|TWENTYSIXTH FLOOR"
        enumKeys += "|TWENTYSEVENTH FLOOR"
        enumKeys += "|TWENTYEIGHTH FLOOR"
        enumKeys += "|TWENTYNINETH FLOOR"

        enumKeys += "|THIRTIETH FLOOR"
        enumKeys += "|THIRTYFIRST FLOOR"
        enumKeys += "|THIRTYSECOND FLOOR"
        enumKeys += "|THIRTYTHIRD FLOOR"
        enumKeys += "|THIRTYFOURTH FLOOR"
        enumKeys += "|THIRTYFIFTH FLOOR"
        enumKeys += "|THIRTYSIXTH FLOOR"
        enumKeys += "|THIRTYSEVENTH FLOOR"
        enumKeys += "|THIRTYEIGHTH FLOOR"
        enumKeys += "|THIRTYNINTH FLOOR"

        enumKeys += "|FORTIETH FLOOR"
        enumKeys += "|FORTYFIRST FLOOR"
        enumKeys += "|FORTYSECOND FLOOR"
        enumKeys += "|FORTYTHIRD FLOOR"
        enumKeys += "|FORTYFOURTH FLOOR"
        enumKeys += "|FORTYFIFTH FLOOR"
        enumKeys += "|FORTYSIXTH FLOOR"
        enumKeys += "|FORTYSEVENTH FLOOR"
        enumKeys += "|FORTYEIGHTH FLOOR"
        enumKeys += "|FORTYNINTH FLOOR"

        enumKeys += "|FIFTIETH FLOOR"
        enumKeys += "|FIFTYFIRST FLOOR"
        enumKeys += "|FIFTYSECOND FLOOR"
        enumKeys += "|FIFTYTHIRD FLOOR"
        enumKeys += "|FIFTYFOURTH FLOOR"
        enumKeys += "|FIFTYFIFTH FLOOR"
        enumKeys += "|FIFTYSIXTH FLOOR"
        enumKeys += "|FIFTYSEVENTH FLOOR"
        enumKeys += "|FIFTYEIGHTH FLOOR"
        enumKeys += "|FIFTYNINTH FLOOR"

        enumKeys += "|SIXTIETH FLOOR"
        enumKeys += "|SIXTYFIRST FLOOR"
        enumKeys += "|SIXTYSECOND FLOOR"
        enumKeys += "|SIXTYTHIRD FLOOR"
        enumKeys += "|SIXTYFOURTH FLOOR"
        enumKeys += "|SIXTYFIFTH FLOOR"
        enumKeys += "|SIXTYSIXTH FLOOR"
        enumKeys += "|SIXTYSEVENTH FLOOR"
        enumKeys += "|SIXTYEIGHTH FLOOR"
        enumKeys += "|SIXTYNINTH FLOOR"


        enumKeys += "|SEVENTIETH FLOOR"
        enumKeys += "|SEVENTYFIRST FLOOR"
        enumKeys += "|SEVENTYSECOND FLOOR"
        enumKeys += "|SEVENTYTHIRD FLOOR"
        enumKeys += "|SEVENTYFOURTH FLOOR"
        enumKeys += "|SEVENTYFIFTH FLOOR"
        enumKeys += "|SEVENTYSIXTH FLOOR"
        enumKeys += "|SEVENTYSEVENTH FLOOR"
        enumKeys += "|SEVENTYEIGHTH FLOOR"
        enumKeys += "|SEVENTYNINTH FLOOR"

        enumKeys += "|EIGHTIETH FLOOR"
        enumKeys += "|EIGHTYFIRST FLOOR"
        enumKeys += "|EIGHTYSECOND FLOOR"
        enumKeys += "|EIGHTYTHIRD FLOOR"
        enumKeys += "|EIGHTYFOURTH FLOOR"
        enumKeys += "|EIGHTYFIFTH FLOOR"
        enumKeys += "|EIGHTYSIXTH FLOOR"
        enumKeys += "|EIGHTYSEVENTH FLOOR"
        enumKeys += "|EIGHTYEIGHTH FLOOR"
        enumKeys += "|EIGHTYNINTH FLOOR"

        enumKeys += "|NINETIETH FLOOR"
        enumKeys += "|NINETYFIRST FLOOR"
        enumKeys += "|NINETYSECOND FLOOR"
        enumKeys += "|NINETYTHIRD FLOOR"
        enumKeys += "|NINETYFOURTH FLOOR"
        enumKeys += "|NINETYFIFTH FLOOR"
        enumKeys += "|NINETYSIXTH FLOOR"
        enumKeys += "|NINETYSEVENTH FLOOR"
        enumKeys += "|NINETYEIGHTH FLOOR"
        enumKeys += "|NINETYNINTH FLOOR"

        enumKeys += "|ONE HUNDRED FLOOR"
        enumKeys += "|ONE HUNDRED FIRST FLOOR"
        enumKeys += "|ONE HUNDRED SECOND FLOOR"
        enumKeys += "|ONE HUNDRED THIRD FLOOR"
        enumKeys += "|ONE HUNDRED FOURTH FLOOR"
        enumKeys += "|ONE HUNDRED FIFTH FLOOR"
        enumKeys += "|ONE HUNDRED SIXTH FLOOR"
        enumKeys += "|ONE HUNDRED SEVENTH FLOOR"
        enumKeys += "|ONE HUNDRED EIGHTH FLOOR"
        enumKeys += "|ONE HUNDRED NINTH FLOOR"
        enumKeys += "|ONE HUNDRED TENTH FLOOR"


        enumKeys += "|ONE HUNDRED ELEVENTH FLOOR"
        enumKeys += "|ONE HUNDRED TWELFTH FLOOR"
        enumKeys += "|ONE HUNDRED THIRTEENTH"
        enumKeys += "|ONE HUNDRED FOURTEENTH"
        enumKeys += "|ONE HUNDRED FIFTEENTH FLOOR"
        enumKeys += "|ONE HUNDRED SIXTEENTH FLOOR"
        enumKeys += "|ONE HUNDRED SEVENTEENTH FLOOR"
        enumKeys += "|ONE HUNDRED EIGHTEENTH FLOOR"
        enumKeys += "|ONE HUNDRED NINETEENTH FLOOR"
        enumKeys += "|ONE HUNDRED TWENTIETH FLOOR"
        enumKeys += "|TERRACE FLOOR"

    End Sub
End Class
