Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A sanctioned building on a B_SanctionPlots plot: name, type, height, margins, basements; DeleteStatus 1 marks it deleted.</summary>
    Public Class B_SanctionBuildings

        ''' <summary>Which buildings (floors) a list holds: All, Final (not deleted), NBC (every one).</summary>
        Public Enum enBuildStatus
            All = 0
            Final = 1
            NBC = 2
        End Enum

        ''' <summary>The building columns whose totals the fee formulas use.</summary>
        Public Enum enBuldingValue
            BuildingHeight = 1
            NoOfBasement = 2
        End Enum

        ''' <summary>How the fee formulas add the building values up.</summary>
        Public Enum enCalcType
            Sum = 1
        End Enum

        Public Property BuildingId As Integer
        Public Property PlotId As Integer
        Public Property Name As String = ""
        Public Property BuildingType As String = ""
        Public Property BuildingHeight As Double
        Public Property NoOfBasement As Integer
        Public Property PWorkName As String = ""
        ''' <summary>Margins as the page enters them (text).</summary>
        Public Property FrontMargin As String = ""
        Public Property RearMargin As String = ""
        Public Property Side1Margin As String = ""
        Public Property Side2Margin As String = ""
        Public Property DeleteStatus As Integer

        ''' <summary>The buildings of a plot (Final: not deleted), newest first with sOrder "Desc".</summary>
        Public Function GetSantionBuildings(ByVal oPlotId As Object, Optional ByVal eStatus As enBuildStatus = enBuildStatus.All, Optional ByVal iBuildingId As Integer = -1,
                Optional ByVal sOrder As String = "Asc") As DataSet
            Dim sSql As String = "SELECT * FROM B_SanctionBuildings WHERE PlotId = @p0"
            If eStatus = enBuildStatus.Final Then sSql &= " AND COALESCE(DeleteStatus, 0) = 0"
            If iBuildingId > 0 Then sSql &= " AND BuildingId = @p1"
            Return BP_Rows.AsDataSet(Db.Table(sSql & " ORDER BY BuildingId" & If(UCase(Trim(If(sOrder, ""))) = "DESC", " DESC", ""), CLng(Val(If(oPlotId, 0))), iBuildingId))
        End Function

        ''' <summary>Loads the building of that ID into this object; Nothing when there is none.</summary>
        Public Function GetBuildingById(ByVal oBuildingId As Object, Optional ByVal eStatus As enBuildStatus = enBuildStatus.All) As B_SanctionBuildings
            Dim sSql As String = "SELECT * FROM B_SanctionBuildings WHERE BuildingId = @p0"
            If eStatus = enBuildStatus.Final Then sSql &= " AND COALESCE(DeleteStatus, 0) = 0"
            If BP_Rows.Load(Me, sSql, CLng(Val(If(oBuildingId, 0)))) Then Return Me
            Return Nothing
        End Function

        ''' <summary>Adds this building; returns its new ID.</summary>
        Public Function SaveSanctionBuildings() As Integer
            BuildingId = 0
            Return CInt(BP_Rows.Insert(Me, "B_SanctionBuildings", "BuildingId"))
        End Function

        ''' <summary>Writes this building; returns its ID.</summary>
        Public Function UpdateBuildingDetails() As Integer
            BP_Rows.Update(Me, "B_SanctionBuildings", "BuildingId")
            Return BuildingId
        End Function

        Public Sub UpdateBasement(ByVal oBuildingId As Object, ByVal iNoOfBasement As Integer)
            Db.Execute("UPDATE B_SanctionBuildings SET NoOfBasement = @p0 WHERE BuildingId = @p1", iNoOfBasement, CLng(Val(If(oBuildingId, 0))))
        End Sub

        ''' <summary>A building column named by text or by enBuldingValue; Nothing when it is not one.</summary>
        Private Shared Function ValueColumn(ByVal oValue As Object) As String
            Dim sCol As String = Trim(CStr(If(oValue, "")))
            If IsNumeric(sCol) Then sCol = [Enum].GetName(GetType(enBuldingValue), CInt(Val(sCol)))
            If sCol Is Nothing OrElse Not BP_Rows.HasColumns("B_SanctionBuildings", sCol) Then Return Nothing
            Return BP_Rows.CheckName(sCol)
        End Function

        Private Const sOfProposal As String = " FROM B_SanctionBuildings b WHERE COALESCE(b.DeleteStatus, 0) = 0 AND b.PlotId IN (SELECT PlotID FROM B_SanctionPlots WHERE ProposalId = @p0)"

        ''' <summary>The total of a building column (a name or an enBuldingValue) over the proposal's buildings; DBNull when there is none.</summary>
        Public Function GetTotalBuildingvalue(ByVal oProposalId As Object, ByVal oBuildingValue As Object, Optional ByVal oCalcType As Object = Nothing,
                Optional ByVal sOrderType As String = "", Optional ByVal i5 As Integer = 0) As Object
            Dim sCol As String = ValueColumn(oBuildingValue)
            If sCol Is Nothing Then Return DBNull.Value
            Return Db.Scalar("SELECT SUM(b." & sCol & ")" & sOfProposal, CLng(Val(If(oProposalId, 0))))
        End Function

        ''' <summary>The same total over the proposal's buildings that have a use (B_SanctionBuildingUse.BuildingUse) of that code.</summary>
        Public Function GetBuildingvalueByUse(ByVal oProposalId As Object, ByVal oBuildingValue As Object, ByVal oCalcType As Object, ByVal oBuildingUse As Object,
                Optional ByVal sOrderType As String = "") As Object
            Dim sCol As String = ValueColumn(oBuildingValue)
            If sCol Is Nothing Then Return DBNull.Value
            Return Db.Scalar("SELECT SUM(b." & sCol & ")" & sOfProposal & " AND b.BuildingId IN (SELECT u.BuildingId FROM B_SanctionBuildingUse u WHERE u.BuildingUse = @p1)",
                CLng(Val(If(oProposalId, 0))), CLng(Val(If(oBuildingUse, 0))))
        End Function

        ''' <summary>
        ''' One row of totals (a column per numeric building column) over the proposal's buildings of
        ''' plot data kind sPlotDetails (empty for any), with sBuildType 2 only those of use sBuildingUse.
        ''' </summary>
        Public Function GetTotalBuildingAllvalue(ByVal oProposalId As Object, ByVal oCalcType As Object, ByVal oBuildType As Object, ByVal sPlotDetails As String,
                ByVal sBuildingUse As String) As DataSet
            Dim sSql As String = "SELECT COALESCE(SUM(b.BuildingHeight), 0) AS BuildingHeight, COALESCE(SUM(b.NoOfBasement), 0) AS NoOfBasement, COUNT(*) AS NoOfBuildings " &
                "FROM B_SanctionBuildings b WHERE COALESCE(b.DeleteStatus, 0) = 0 AND b.PlotId IN (SELECT PlotID FROM B_SanctionPlots WHERE ProposalId = @p0" &
                If(IsNumeric(Trim(If(sPlotDetails, ""))), " AND PlotDetailsType = @p1", "") & ")"
            If Val(If(oBuildType, 0)) = 2 Then sSql &= " AND b.BuildingId IN (SELECT u.BuildingId FROM B_SanctionBuildingUse u WHERE u.BuildingUse = @p2)"
            Return BP_Rows.AsDataSet(Db.Table(sSql, CLng(Val(If(oProposalId, 0))), CLng(Val(If(sPlotDetails, 0))), CLng(Val(If(sBuildingUse, 0)))))
        End Function
    End Class
End Namespace
