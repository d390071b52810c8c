Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A building of a proposal's building head (CALRERABuildingHead): name, use and sub-use
    ''' (BP_Misc IDs), type (clsEnums.enBuildingType), floors, beds/seats, height and the open
    ''' spaces around it.
    ''' </summary>
    Public Class CALRERABuildingDetails
        Public Property BuildingID As Long
        Public Property BuildingHeadID As Long
        Public Property BuildingName As String = ""
        Public Property BuildingUse As Integer
        Public Property BuildingSubUse As Integer
        Public Property BuildingType As Integer
        Public Property BuildingFloors As Integer
        Public Property BedsSeatingCapacity As Double
        Public Property BuildingHeight As Double
        Public Property Front As Double
        Public Property Rear As Double
        Public Property Side1 As Double
        Public Property Side2 As Double

        ''' <summary>The buildings of a building head in order (of that building when lBuildingID is above 0); the first is loaded into this object.</summary>
        Public Function GetBuildingDetails(ByVal lBuildingHeadID As Long, Optional ByVal lBuildingID As Long = 0) As DataTable
            Dim dt As DataTable = Db.Table("SELECT * FROM CALRERABuildingDetails WHERE BuildingHeadID = @p0 AND (@p1 <= 0 OR BuildingID = @p1) ORDER BY BuildingID",
                lBuildingHeadID, lBuildingID)
            If dt.Rows.Count > 0 Then Db.Fill(Me, dt.Rows(0))
            Return dt
        End Function
    End Class
End Namespace
