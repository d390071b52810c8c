Namespace CoServer
    Public Class clsEnums
        ''' <summary>The module a login belongs to (first column of CoLogin.Login); AdmInst is the administrator's user type, the 4 MachineRegistration checks.</summary>
        Public Enum enModule
            Master = 1
            Employee = 2
            AdmInst = 4
        End Enum

        Public Enum enOffice
            CorpOff = 1
        End Enum
    End Class
End Namespace
