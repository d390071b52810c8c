Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The flats (units) of a proposal's buildings, as the AutoDCR output lists them.</summary>
    Public Class BP_FlatDetails

        Public Enum FlatTypeEnum
            enFlat = 1
            enShop = 2
            enOffice = 3
            enGodown = 4
            enProfOffice = 5
            enOthers = 6
        End Enum

        Public Property ID As Long
        Public Property ProposalID As Integer
        Public Property BuildingName As String = ""
        Public Property FloorName As String = ""
        Public Property FlatNo As String = ""
        ''' <summary>A FlatTypeEnum.</summary>
        Public Property FlatType As Integer
        Public Property ProposedArea As Double
        Public Property CarpetArea As Double
        Public Property BuildUpArea As Double
        Public Property BalconyArea As Double

        ''' <summary>The proposal's flats; of that type when iFlatType is above 0.</summary>
        Public Function GetListOfFlatDetails(ByVal oProposalID As Object, Optional ByVal i2 As Integer = 0, Optional ByVal iFlatType As Integer = -1,
                Optional ByVal i4 As Integer = 0, Optional ByVal i5 As Integer = 0, Optional ByVal s6 As String = "") As DataTable
            ' iFlatType goes in as @p1. Its default of -1, or 0, makes "@p1 <= 0" true, so every
            ' flat is listed. A value such as 2 keeps only the enShop rows, in ID order.
            Return Db.Table("SELECT * FROM BP_FlatDetails WHERE ProposalID = @p0 AND (@p1 <= 0 OR FlatType = @p1) ORDER BY ID", CLng(Val(oProposalID)), iFlatType)
        End Function

        ''' <summary>Deletes every flat of ProposalID.</summary>
        Public Sub Delete()
            ' This deletes by ProposalID, not by ID, so it removes every flat of the proposal and
            ' not just this object's row.
            Db.Execute("DELETE FROM BP_FlatDetails WHERE ProposalID = @p0", ProposalID)
        End Sub

        Public Sub Create()
            ' Setting ID to 0 makes BP_Rows.Insert drop the key column, so SQLite assigns a new
            ' key that Insert writes back into ID. Without this, reusing the object would insert
            ' its old ID again.
            ID = 0
            BP_Rows.Insert(Me, "BP_FlatDetails", "ID")
        End Sub
    End Class
End Namespace
