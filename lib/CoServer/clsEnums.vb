Namespace CoServer
    Public Class clsEnums
        ''' <summary>The module a login belongs to (first column of CoLogin.Login).</summary>
        Public Enum enModule
            Master = 1
            Employee = 2
            AdmInst = 3
        End Enum

        Public Enum enOffice
            CorpOff = 1
        End Enum
    End Class
End Namespace
