Namespace HRMS
    ''' <summary>A person of the system; Expert is one.</summary>
    Public Class Person
        ''' <summary>The name, its parts joined by "$".</summary>
        Public Property Name As String

        ''' <summary>
        ''' The kind of a registered consultant: an Expert's SubClassID. The numbers are those of
        ''' RALNETEC.BPAMS.clsEnums.enConsultantType and of Config_Session.enApplicantType (the
        ''' applicant-type lists), and the callers' "5,n" type lists put them after the person
        ''' class 5 (Expert).
        ''' </summary>
        Public Enum PersonType
            Architect = 6
            LicenseEngineer = 7
            LicenseEngg = 7
            LSE = 7
            StructuralEngineer = 8
            StructuralEngg = 8
            StructuralStaff = 8
            StuctEngr = 8
            SupervisorI = 9
            SupervisorType1 = 9
            SupervisorRENBEVO = 9
            SupervisorII = 10
            SupervisorType2 = 10
        End Enum
    End Class
End Namespace
