Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' Master lists of the proposal forms, one row per entry: land uses (the building uses), their
    ''' sub-uses (ParentID the use's ID), case-return types... UseType says which list a row is in.
    ''' </summary>
    Public Class BP_Misc

        ''' <summary>The lists (UseType): land/building use, sub-use (of ParentID), case return type.</summary>
        Public Enum enUseType
            LandUse = 1
            Use = 1
            SubUse = 2
            CaseReturnType = 3
        End Enum

        ''' <summary>Data type of a site-visit checklist question (BP_SiteVisitMaster.mstDataType): 1 text, 2 a list
        ''' (mstOptionValue "|A|B"), 3 two choices (mstOptionValue "Yes#No", stored 0/1), 4 a date, 5 a land use.</summary>
        Public Enum enDataType
            dtText = 1
            dtEnum = 2
            dtRadio = 3
            dtLandUse = 5
        End Enum

        Public Property ID As Integer
        Public Property Code As String
        Public Property Description As String
        Public Property ShortName As String

        ''' <summary>Loads the entry of that ID into this object; an unknown ID leaves it empty.</summary>
        Public Function GetMyDetail(ByVal oID As Object, Optional ByVal sConnName As String = "TCDataSource") As BP_Misc
            BP_Rows.Load(Me, "SELECT * FROM BP_Misc WHERE ID = @p0", CLng(Val(oID)))
            Return Me
        End Function

        ''' <summary>
        ''' The active entries of a list (ID, Code, Description, ShortName, ParentID), in SortID order;
        ''' only those of that Code when sCode is given, only the organisation's (or common, OrgID 0)
        ''' when iOrgId is above 0.
        ''' </summary>
        Public Function GetLandUse(ByVal iUseType As Integer, Optional ByVal sCode As String = "", Optional ByVal iOrgId As Integer = -1) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT ID, Code, Description, ShortName, ParentID FROM BP_Misc WHERE UseType = @p0 AND IsActive = 1" &
                " AND (@p1 = '' OR Code = @p1) AND (@p2 <= 0 OR OrgID IN (0, @p2)) ORDER BY SortID, ID", iUseType, If(sCode, ""), iOrgId))
        End Function

        ''' <summary>The active entries under a parent (the sub-uses of a use), in SortID order.</summary>
        Public Function GetMyDetailByParentId(ByVal iParentId As Integer, Optional ByVal sConnName As String = "TCDataSource", Optional ByVal iOrgId As Integer = -1) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT ID, Code, Description, ShortName, ParentID FROM BP_Misc WHERE ParentID = @p0 AND IsActive = 1" &
                " AND (@p1 <= 0 OR OrgID IN (0, @p1)) ORDER BY SortID, ID", iParentId, iOrgId))
        End Function
    End Class
End Namespace
