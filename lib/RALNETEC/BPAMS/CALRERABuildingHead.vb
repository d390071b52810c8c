Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The buildings of a proposal: their number and the list of CALRERABuildingDetails.</summary>
    Public Class CALRERABuildingHead
        Public Property BuildingHeadID As Long
        Public Property ProposalID As Integer
        Public Property NoOfBuldings As Integer
        Public Property objBuildingDetails As New List(Of CALRERABuildingDetails)

        ''' <summary>Loads the proposal's building head and its buildings; a proposal with none leaves ProposalID 0 and the list empty.</summary>
        Public Function GetBuildingHead(ByVal lProposalID As Long) As CALRERABuildingHead
            BuildingHeadID = 0
            ProposalID = 0
            NoOfBuldings = 0
            objBuildingDetails = New List(Of CALRERABuildingDetails)
            If BP_Rows.Load(Me, "SELECT * FROM CALRERABuildingHead WHERE ProposalID = @p0 ORDER BY BuildingHeadID DESC LIMIT 1", lProposalID) Then
                For Each dr As DataRow In Db.Table("SELECT * FROM CALRERABuildingDetails WHERE BuildingHeadID = @p0 ORDER BY BuildingID", BuildingHeadID).Rows
                    Dim oBuilding As New CALRERABuildingDetails
                    Db.Fill(oBuilding, dr)
                    objBuildingDetails.Add(oBuilding)
                Next
            End If
            Return Me
        End Function

        ''' <summary>Saves the head of ProposalID and replaces its buildings with those of the list.</summary>
        Public Sub Save()
            If BuildingHeadID <= 0 Then
                BuildingHeadID = CLng(Val(If(Db.Scalar("SELECT BuildingHeadID FROM CALRERABuildingHead WHERE ProposalID = @p0 ORDER BY BuildingHeadID DESC LIMIT 1", ProposalID), 0)))
            End If
            If BuildingHeadID > 0 Then
                BP_Rows.Update(Me, "CALRERABuildingHead", "BuildingHeadID")
            Else
                BP_Rows.Insert(Me, "CALRERABuildingHead", "BuildingHeadID")
            End If
            Db.Execute("DELETE FROM CALRERABuildingDetails WHERE BuildingHeadID = @p0", BuildingHeadID)
            For Each oBuilding In objBuildingDetails
                oBuilding.BuildingID = 0
                oBuilding.BuildingHeadID = BuildingHeadID
                BP_Rows.Insert(oBuilding, "CALRERABuildingDetails", "BuildingID")
            Next
        End Sub
    End Class
End Namespace
