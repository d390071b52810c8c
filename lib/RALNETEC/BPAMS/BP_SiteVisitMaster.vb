Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The questions of the site-visit checklists. MainType is the checklist family (1 building
    ''' permission) and Type the kind of visit (the development permission type; the pages use 100
    ''' plinth, 200 occupancy, 50 habitable). A follow-up question has the CheckListId of its question
    ''' as ParentId (0 for a main question); mstDataType is a BP_Misc.enDataType.
    ''' </summary>
    Public Class BP_SiteVisitMaster

        ''' <summary>
        ''' The active questions of a checklist in SortID order (CheckListId, ParentId, Description,
        ''' mstDataType, mstOptionValue, SortID); iParentId above -1 keeps the questions under it.
        ''' </summary>
        Public Function fillSiteVisitCheckList(ByVal iMainType As Integer, ByVal iType As Integer, Optional ByVal iParentId As Integer = -1) As DataTable
            Return Db.Table("SELECT CheckListId, ParentId, Description, mstDataType, mstOptionValue, SortID FROM BP_SiteVisitMaster" &
                " WHERE MainType = @p0 AND Type = @p1 AND IsActive = 1 AND (@p2 = -1 OR ParentId = @p2) ORDER BY SortID, CheckListId",
                iMainType, iType, iParentId)
        End Function
    End Class
End Namespace
