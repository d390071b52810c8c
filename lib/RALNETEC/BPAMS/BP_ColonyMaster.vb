Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The colonies (sectors) of the organisation: their ward and office, kind (ColonyType), legal
    ''' status (IsLegalType, clsEnums.enColonyLegalStatus; 0 and 2 need a re-check) and the flow type
    ''' of their proposals (FlowType; 0 is the flow of an unauthorised colony).
    ''' </summary>
    Public Class BP_ColonyMaster

        Public Enum enColonyType
            MindoorColony = 1
            RegularColony = 2
            PMC = 3
        End Enum

        Public Property ColonyID As Integer
        Public Property ColonyName As String = ""
        Public Property ColonyType As Integer
        Public Property IsLegalType As Integer
        Public Property FlowType As Integer

        ''' <summary>The colonies of a kind (ColonyID, ColonyName), by name.</summary>
        Public Function GetListOfColony(ByVal iColonyType As Integer) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT ColonyID, ColonyName FROM BP_ColonyMaster WHERE ColonyType = @p0 ORDER BY ColonyName", iColonyType))
        End Function

        ''' <summary>The colonies of a ward (ColonyID, ColonyName), of that kind and office when given.</summary>
        Public Function GetListOfColonyByWard(ByVal oWardId As Object, Optional ByVal o2 As Object = Nothing, Optional ByVal o3 As Object = Nothing,
                Optional ByVal sColonyType As String = "", Optional ByVal o5 As Object = Nothing, Optional ByVal o6 As Object = Nothing,
                Optional ByVal sOfficeCode As String = "") As DataSet
            sColonyType = Trim(If(sColonyType, ""))
            Return BP_Rows.AsDataSet(Db.Table("SELECT ColonyID, ColonyName FROM BP_ColonyMaster WHERE WardID = @p0" &
                " AND (@p1 = '' OR ColonyType = CAST(@p1 AS INTEGER)) AND (@p2 = '' OR OfficeCode = @p2) ORDER BY ColonyName",
                CLng(Val(oWardId)), If(IsNumeric(sColonyType), sColonyType, ""), Trim(If(sOfficeCode, ""))))
        End Function

        ''' <summary>Loads the colony of that ID (the proposal's sector) into this object.</summary>
        Public Function GetMyDetail(ByVal oColonyID As Object, Optional ByVal iBy As Integer = 0, Optional ByVal i3 As Integer = 0, Optional ByVal s4 As String = "") As BP_ColonyMaster
            BP_Rows.Load(Me, "SELECT * FROM BP_ColonyMaster WHERE ColonyID = @p0", CLng(Val(oColonyID)))
            Return Me
        End Function

        ''' <summary>The flow type of the colony's proposals; 0 for an unknown colony.</summary>
        Public Function CheckFlowTypeForColony(ByVal oColonyID As Object, Optional ByVal i2 As Integer = -1) As Integer
            Return CInt(Val(If(Db.Scalar("SELECT FlowType FROM BP_ColonyMaster WHERE ColonyID = @p0", CLng(Val(oColonyID))), 0)))
        End Function
    End Class
End Namespace
