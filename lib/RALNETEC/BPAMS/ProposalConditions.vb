Imports System.Web
Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A master condition (MSTConditions) applied to a proposal, with its remarks.</summary>
    Public Class ProposalConditions

        ''' <summary>Compliance of a row (IsComplied) and filter of the lists: All lists every row; a new row is Inactive (not complied).</summary>
        Public Enum IsCompliedEnum
            All = 0
            Active = 1
            Inactive = 2
        End Enum

        ''' <summary>The kind of objection/condition a row was added as; All lists every kind.</summary>
        Public Enum ObjectionTypeEnum
            All = 0
            NCC_Standard = 1
        End Enum

        Public Property ProposalId As Long
        Public Property ConditionId As Long
        ''' <summary>The proposal's message (docket) id.</summary>
        Public Property MessageID As Long
        Public Property Remarks As String = ""
        Public Property Pro_COND_SR_No As Integer
        Public Property CreatedOnDate As Date = Today
        Public Property ObjectionType As Integer
        ''' <summary>The attachment value the condition grid sends with a condition.</summary>
        Public Property condiAttacht As String = ""
        ''' <summary>The version of the proposal's conditions the row belongs to: by default the iVersion of the page adding it (AddMasterConditions.aspx), -1 for none.</summary>
        Public Property VersionID As Integer = PageVersion()

        ''' <summary>The iVersion of the current page's address; -1 when it has none.</summary>
        Private Shared Function PageVersion() As Integer
            If HttpContext.Current Is Nothing OrElse HttpContext.Current.Request.QueryString("iVersion") Is Nothing Then Return -1
            Return CInt(Val(HttpContext.Current.Request.QueryString("iVersion")))
        End Function

        Private Const sListSql As String =
            "SELECT * FROM (SELECT BP.ProposalId AS ProposalID, BP.ConditionId AS ConditionID, BP.MessageID, BP.Remarks, BP.Pro_COND_SR_No, " &
            "BP.CreatedOnDate, BP.CreatedOnDate AS CreatedOn, BP.ObjectionType, BP.condiAttacht, BP.CategoryName, M.Description, " &
            "M.CategoryType, M.CategorySubType AS SubCategoryType, M.CategorySubType AS ConditionSubType, M.ParentID, M.CONDITIONS_SR_No " &
            "FROM ProposalConditions BP LEFT JOIN MSTConditions M ON M.ConditionID = BP.ConditionId WHERE BP.ProposalId = @p0"

        ''' <summary>
        ''' The conditions of a proposal with their master data. lConditionID 0: all; oSubCategoryType
        ''' 0: every sub-category; iCategoryType 0 or less: every category; iIsComplied 0 (All): any
        ''' compliance; iObjectionType 0 (All): every kind; oVersionID below 0: every version. The
        ''' remaining arguments (the callers pass "" and -1) do not narrow the list.
        ''' </summary>
        Public Function GetListOfAppPropConditions(ByVal lProposalID As Object, ByVal lConditionID As Long, ByVal oSubCategoryType As Object,
                                                   ByVal sOrderBy As String, ByVal iSortOrder As Integer,
                                                   Optional ByVal iCategoryType As Integer = 0, Optional ByVal iIsComplied As Integer = 0,
                                                   Optional ByVal iObjectionType As Object = 0, Optional ByVal oVersionID As Object = -1,
                                                   Optional ByVal s10 As String = "", Optional ByVal s11 As String = "",
                                                   Optional ByVal i12 As Integer = -1, Optional ByVal i13 As Integer = -1,
                                                   Optional ByVal s14 As String = "") As DataTable
            Dim iSub As Integer = CInt(Val(If(oSubCategoryType Is Nothing OrElse IsDBNull(oSubCategoryType), "", oSubCategoryType.ToString)))
            Dim iObjection As Integer = If(TypeOf iObjectionType Is [Enum], CInt(iObjectionType), CInt(Val(If(iObjectionType Is Nothing OrElse IsDBNull(iObjectionType), "", iObjectionType.ToString))))
            Dim sWhere As String = ""
            If lConditionID > 0 Then sWhere &= " AND BP.ConditionId = @p1"
            If iSub <> 0 Then sWhere &= " AND M.CategorySubType = @p2"
            If iCategoryType > 0 Then sWhere &= " AND M.CategoryType = @p3"
            If iObjection > 0 Then sWhere &= " AND BP.ObjectionType = @p4"
            If iIsComplied > 0 Then sWhere &= " AND BP.IsComplied = @p5"
            Dim iVersion As Integer = CInt(Val(If(oVersionID Is Nothing OrElse IsDBNull(oVersionID), "-1", oVersionID.ToString)))
            If iVersion >= 0 Then sWhere &= " AND BP.VersionID = @p6"
            Return Db.Table(sListSql & sWhere & ") AS BP" & clsDataAccessFunctions.OrderBy(sOrderBy, "Pro_COND_SR_No", iSortOrder),
                            CLng(Val(If(lProposalID, 0).ToString)), lConditionID, iSub, iCategoryType, iObjection, iIsComplied, iVersion)
        End Function

        ''' <summary>The conditions of a proposal (lMessageID &gt; 0: added under that message only).</summary>
        Public Function GetListOfProposalConditions(ByVal lProposalID As Long, ByVal lMessageID As Long, ByVal sOrderBy As String, ByVal iSortOrder As Integer) As DataTable
            Return Db.Table(sListSql & If(lMessageID > 0, " AND BP.MessageID = @p1", "") & ") AS BP" &
                            clsDataAccessFunctions.OrderBy(sOrderBy, "Pro_COND_SR_No", iSortOrder), lProposalID, lMessageID)
        End Function

        ''' <summary>Adds this condition to the proposal.</summary>
        Public Sub CreateProposalConditions()
            Db.Execute("INSERT INTO ProposalConditions (ProposalId, ConditionId, MessageID, Remarks, Pro_COND_SR_No, CreatedOnDate, ObjectionType, condiAttacht, VersionID) " &
                       "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)",
                       ProposalId, ConditionId, MessageID, Remarks, Pro_COND_SR_No, CreatedOnDate, ObjectionType, condiAttacht, VersionID)
        End Sub

        ''' <summary>Removes condition ConditionId from proposal ProposalId (of version VersionID only, when it is 0 or more).</summary>
        Public Sub Delete()
            Db.Execute("DELETE FROM ProposalConditions WHERE ProposalId = @p0 AND ConditionId = @p1 AND (@p2 < 0 OR VersionID = @p2)", ProposalId, ConditionId, VersionID)
        End Sub

        ''' <summary>Stores, on the proposal's row of that condition, the description of the condition's heading (its category).</summary>
        Public Sub UpdateCategoryName(ByVal lProposalID As Long, ByVal lConditionID As Long)
            Db.Execute("UPDATE ProposalConditions SET CategoryName = (SELECT H.Description FROM MSTConditions C JOIN MSTConditions H ON H.ConditionID = " &
                       "CASE WHEN C.ParentID > 0 THEN C.ParentID ELSE C.ConditionID END WHERE C.ConditionID = @p1) WHERE ProposalId = @p0 AND ConditionId = @p1",
                       lProposalID, lConditionID)
        End Sub
    End Class
End Namespace
