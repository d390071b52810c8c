Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A building (UnitType enBuilding) or a floor of one (enBuildingFloors, ParentID the
    ''' building's ID) of a proposal's AutoDCR scrutiny (LORRETORPreviousSanctionData PrevSanctionID).
    ''' </summary>
    Public Class LORRETORSanctBuildingFloor

        ''' <summary>The same values as clsEnums.enUnitType Building (1) and floors (2).</summary>
        Public Enum enUnitType
            ''' <summary>
            ''' Stored as the integer 1 in the UnitType column, and GetBuildingID looks only at rows
            ''' with this value.
            ''' </summary>
            enBuilding = 1
            ''' <summary>
            ''' A floor row holds its building's row ID in ParentID, which
            ''' GetSanctionBuildingDetailsAll matches when lParentID is 0 or more.
            ''' </summary>
            enBuildingFloors = 2
        End Enum

        ''' <summary>
        ''' Ties the row to one LORRETORPreviousSanctionData import; every lookup here filters on
        ''' it, and deleting that import removes these rows through the same value.
        ''' </summary>
        Public Property PrevSanctionID As Long
        ''' <summary>
        ''' Defaults to a building, so a floor must set this before CreateSanctionBuildingDetails or
        ''' it is saved as UnitType 1.
        ''' </summary>
        Public Property UnitType As enUnitType = enUnitType.enBuilding
        ''' <summary>
        ''' Stays 0 for a building; for a floor it is the ID of the building row, such as the value
        ''' GetBuildingID returns.
        ''' </summary>
        Public Property ParentID As Long
        Public Property PlinthId As Long
        ''' <summary>
        ''' The building number GetBuildingID matches together with PrevSanctionID.
        ''' </summary>
        Public Property UnitNo As Long
        Public Property UnitName As String = ""
        Public Property FloorNo As String = ""
        Public Property BuildingUse As String = ""
        Public Property BuildingSubUse As String = ""
        Public Property BuildingUseCode As String = ""
        Public Property BuildingSubUseCode As String = ""
        Public Property ProposedUse As String = ""
        Public Property ExistingUse As String = ""
        Public Property NameOfPWork As String = ""
        Public Property NoOfPworks As Double
        Public Property Terrace As Double
        Public Property Staircase As Double
        Public Property Lift As Double
        Public Property Passage As Double
        Public Property Tenements As Double
        Public Property Coverage As Double
        Public Property BuildingHeight As Double
        Public Property ProposedResi As Double
        Public Property ProposedCommercial As Double
        Public Property ProposedIndustrial As Double
        Public Property ProposedSpecialUse As Double
        Public Property ProposedProfOffice As Double
        Public Property ExistingResi As Double
        Public Property ExistingCommercial As Double
        Public Property ExistingIndustrial As Double
        Public Property ExistingSpecialUse As Double
        Public Property ExistingProfOffice As Double
        Public Property BalconyResi As Double
        Public Property BalconyCommercial As Double
        Public Property BalconyIndustrial As Double
        Public Property BalconySpecialUse As Double
        Public Property MarginFrontSide As Double
        Public Property MarginRearSide As Double
        Public Property MarginSide1 As Double
        Public Property Marginside2 As Double
        Public Property CoveredParkingArea As Double
        Public Property WcNo As Double
        Public Property WC_NO_Existing As Double
        Public Property Proposed_Floors As Double
        Public Property Existing_Floors As Double
        Public Property ResiConstructArea As Double
        Public Property NonResiConstructArea As Double
        Public Property TotalPropArea As Double
        Public Property TotalCarpetArea As Double
        Public Property TotalBuildUpArea As Double
        Public Property TotalBalconyArea As Double
        Public Property TotalSlab As Double
        Public Property TotalStair As Double
        Public Property TotalLift As Double
        ''' <summary>
        ''' Set when the object is constructed, so the saved time is the object's creation, not the
        ''' moment of the insert.
        ''' </summary>
        Public Property CreatedOn As Date = Now

        ''' <summary>Adds this building or floor as a new row.</summary>
        Public Sub CreateSanctionBuildingDetails()
            ' Every public property becomes an INSERT column, so each property needs a table
            ' column of the same name; the class has no ID property, so the insert leaves ID to
            ' the database.
            Dim sCols As New List(Of String)
            For Each oProp In GetType(LORRETORSanctBuildingFloor).GetProperties()
                sCols.Add(oProp.Name)
            Next
            Dim oValues As New List(Of Object)
            Dim sParams As New List(Of String)
            ' Column names and values both come from sCols in one order, so @pi always pairs with
            ' column i; with the 55 properties above, that runs from @p0 to @p54.
            For i As Integer = 0 To sCols.Count - 1
                Dim oValue As Object = GetType(LORRETORSanctBuildingFloor).GetProperty(sCols(i)).GetValue(Me, Nothing)
                ' UnitType is written as 1 or 2 rather than as an enum, matching the CInt values
                ' that GetBuildingID compares against.
                If TypeOf oValue Is [Enum] Then oValue = CInt(oValue)
                oValues.Add(oValue)
                sParams.Add("@p" & i)
            Next
            ' Nothing is returned, so a caller that needs the new building's ID reads it back with
            ' GetBuildingID.
            Db.Execute("INSERT INTO LORRETORSanctBuildingFloor (" & String.Join(", ", sCols.ToArray()) & ") VALUES (" & String.Join(", ", sParams.ToArray()) & ")", oValues.ToArray())
        End Sub

        ''' <summary>The ID of building number lUnitNo of that scrutiny; 0 when there is none.</summary>
        Public Function GetBuildingID(ByVal lPrevSanctionID As Long, ByVal lUnitNo As Long) As Long
            ' When a building number repeats within one import, ORDER BY ID puts the
            ' earliest-added row first.
            Dim oId As Object = Db.Scalar("SELECT ID FROM LORRETORSanctBuildingFloor WHERE PrevSanctionID = @p0 AND UnitType = @p1 AND UnitNo = @p2 ORDER BY ID",
                                        lPrevSanctionID, CInt(enUnitType.enBuilding), lUnitNo)
            ' No matching row, or a NULL ID, gives 0, which callers read as no building.
            If oId Is Nothing OrElse IsDBNull(oId) Then Return 0
            Return CLng(oId)
        End Function

        ''' <summary>
        ''' The buildings or floors (iUnitType) of a scrutiny, every column (ID too); lParentID &gt;= 0:
        ''' of that building; lUnitNo &gt;= 0: that number; sOrderBy a list of columns; iSortOrder 2
        ''' descending. The remaining arguments do not narrow the list.
        ''' </summary>
        Public Function GetSanctionBuildingDetailsAll(ByVal lPrevSanctionID As Long, ByVal iUnitType As Integer, Optional ByVal lParentID As Long = -1,
                                                      Optional ByVal lUnitNo As Long = -1, Optional ByVal sOrderBy As String = "",
                                                      Optional ByVal iSortOrder As Integer = 1, Optional ByVal b7 As Boolean = False,
                                                      Optional ByVal i8 As Integer = 0, Optional ByVal i9 As Integer = 0,
                                                      Optional ByVal s10 As String = "") As DataSet
            ' Each filter is appended only when its argument is 0 or more, while all four values
            ' are always passed; for example, lParentID 7 and lUnitNo -1 add only "AND ParentID =
            ' @p2", ordered by ID unless sOrderBy names columns.
            Dim dt As DataTable = Db.Table("SELECT * FROM LORRETORSanctBuildingFloor WHERE PrevSanctionID = @p0 AND UnitType = @p1" &
                                           If(lParentID >= 0, " AND ParentID = @p2", "") & If(lUnitNo >= 0, " AND UnitNo = @p3", "") &
                                           clsDataAccessFunctions.OrderBy(sOrderBy, "ID", iSortOrder), lPrevSanctionID, iUnitType, lParentID, lUnitNo)
            ' The name lets callers reach the table in the returned DataSet by name.
            dt.TableName = "LORRETORSanctBuildingFloor"
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function
    End Class
End Namespace
