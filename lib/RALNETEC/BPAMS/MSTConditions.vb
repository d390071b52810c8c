Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The master conditions of approval. A row with ParentID 0 is the heading of a sub-category
    ''' (CategorySubType) within a category (CategoryType, the page's ival); the conditions of that
    ''' sub-category have the heading's ConditionID as ParentID.
    ''' </summary>
    Public Class MSTConditions

        ''' <summary>Sub-categories the pages name; the others come from the category drop-down.</summary>
        Public Enum CategorySubTypeEnum
            General = 1
            EC = 2
        End Enum

        Public Property ConditionID As Long
        Public Property CategoryType As Integer
        Public Property CategorySubType As Integer
        Public Property Description As String = ""
        Public Property ParentID As Long
        Public Property CONDITIONS_SR_No As Integer

        ''' <summary>
        ''' The conditions of a category, with SubCategoryType (= CategorySubType) for the pages.
        ''' oSubCategoryType "" or 0: every sub-category; lConditionID 0: any; sDescription "": any,
        ''' else that exact text; lParentID -1: any, else that parent; bHeadings: headings only
        ''' (ParentID 0). sOrderBy is a list of column names; iSortOrder 2 sorts descending.
        ''' </summary>
        Public Function GetLstOfConditions(ByVal iCategoryType As Integer, ByVal oSubCategoryType As Object, ByVal lConditionID As Long,
                                           ByVal sDescription As String, ByVal lParentID As Long, ByVal bHeadings As Boolean,
                                           ByVal sOrderBy As String, ByVal iSortOrder As Integer) As DataTable
            Dim sWhere As String = " WHERE CategoryType = @p0"
            Dim iSub As Integer = CInt(Val(If(oSubCategoryType Is Nothing OrElse IsDBNull(oSubCategoryType), "", oSubCategoryType.ToString)))
            If iSub <> 0 Then sWhere &= " AND CategorySubType = @p1"
            If lConditionID > 0 Then sWhere &= " AND ConditionID = @p2"
            If Trim(If(sDescription, "")) <> "" Then sWhere &= " AND Description = @p3"
            If lParentID >= 0 Then sWhere &= " AND ParentID = @p4"
            If bHeadings Then sWhere &= " AND ParentID = 0"
            Return Db.Table("SELECT * FROM (SELECT ConditionID, CategoryType, CategorySubType, CategorySubType AS SubCategoryType, Description, ParentID, CONDITIONS_SR_No FROM MSTConditions" &
                            sWhere & ") AS MSTConditions" & clsDataAccessFunctions.OrderBy(sOrderBy, "ConditionID", iSortOrder),
                            iCategoryType, iSub, lConditionID, Trim(If(sDescription, "")), lParentID)
        End Function

        ''' <summary>Adds this condition (last serial number of its parent + 1); sets ConditionID.</summary>
        Public Sub CreateConditions()
            CONDITIONS_SR_No = CInt(Db.Scalar("SELECT IFNULL(MAX(CONDITIONS_SR_No), 0) + 1 FROM MSTConditions WHERE ParentID = @p0 AND CategoryType = @p1", ParentID, CategoryType))
            ConditionID = Db.Insert("INSERT INTO MSTConditions (CategoryType, CategorySubType, Description, ParentID, CONDITIONS_SR_No) VALUES (@p0, @p1, @p2, @p3, @p4)",
                                    CategoryType, CategorySubType, Description, ParentID, CONDITIONS_SR_No)
        End Sub
    End Class
End Namespace
