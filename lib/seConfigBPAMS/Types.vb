Namespace seConfigBPAMS
    ''' <summary>Record types of CSWorkFlow.Record_Attachments that belong to the shared pages.</summary>
    Public Class Types
        ''' <summary>Files attached to an inbox message (clsNotification).</summary>
        Public Shared ReadOnly Property Inboxfiles As Integer
            Get
                Return 10
            End Get
        End Property
    End Class

    ''' <summary>Class numbers of the senders and owners of documents (VMsgDocument.MsgSrcClsId).</summary>
    Public Class VCommon
        Public Enum ClassType
            Expert = 5
        End Enum
    End Class

    ''' <summary>The user types of a login (the ModuleID of CoServer.CoLogin.Login's row, CoServer.clsEnums.enModule).</summary>
    Public Class BPAMSUserTypes
        ''' <summary>A person's login: an expert, or a contractor by agency type.</summary>
        Public Const Contractor As Integer = 1
        ''' <summary>A user of another department, without a person record.</summary>
        Public Const OtherDeptUser As Integer = 2
    End Class

    ''' <summary>The agency types of a person's login (the PersonType of the Logins row).</summary>
    Public Class BPAMSAgencyTypes
        ''' <summary>A contractor organisation (CoServer.Role.Contractor); any other value is an expert.</summary>
        Public Const Organisation As Integer = 2
    End Class

    ''' <summary>Departments with a fixed meaning. Architects and other consultants belong to none (DepartmentID 0).</summary>
    Public Enum enumDepartment
        ARCHITECT = 0
    End Enum

    ''' <summary>The client-specific form paths that BPAMSCommon.getClientPath resolves for CitizenSearch (its second argument).</summary>
    Public Enum enFormPaths
        Logo = 1
        BGPath = 2
    End Enum

    ''' <summary>Kept for WS_Affidavits, which declares a variable of this type and calls nothing on it.</summary>
    Public Class BPAMS_DBase
    End Class

    ''' <summary>Target kinds of a flow target (VRecordFlowTarget.TargetClsId, TargetSubClsId).</summary>
    Public Class VFlowTarget
        Public Enum enTargetClass
            Eoffice = 1
        End Enum

        Public Enum enTargetSubClass
            Posting_Wise = 1
        End Enum
    End Class
End Namespace
