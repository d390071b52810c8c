Namespace seCommon
    Public Class clsEnums
        ''' <summary>The action a user control reports (CustomMenuControls.ItemClickedUC); the same numbers as RALNETEC.DataAccess.clsEnums.enAction.</summary>
        Public Enum enAction
            None = 0
            Add = 1
            Edit = 2
            Delete = 3
            Save = 4
            View = 5
        End Enum
    End Class
End Namespace
