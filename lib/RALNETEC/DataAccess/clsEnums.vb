Namespace RALNETEC.DataAccess
    Public Class clsEnums
        ''' <summary>The action a menu or toolbar item asks for (CustomMenuControls.ItemClicked).</summary>
        Public Enum enAction
            None = 0
            Add = 1
            Edit = 2
            Delete = 3
            Save = 4
            View = 5
        End Enum

        ''' <summary>The module a login belongs to; the same numbers as CoServer.clsEnums.enModule.</summary>
        Public Enum enModule
            Master = 1
            Employee = 2
            AdmInst = 4
        End Enum
    End Class
End Namespace
