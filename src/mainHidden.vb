Imports seConfigBPAMS
Imports System
Imports System.Web.UI


''' <summary>
''' Holds the signed-in user's organisation, office, role and login details, plus a set of numeric
''' codes read from configuration, as shared members that any page can read through the wrapping
''' properties. initcontrol fills them: session-backed values are read fresh on every call, while
''' each configuration-backed value is set only when its key is non-empty. destructControl puts most
''' of them back to 0 or Nothing. The session-backed fields are thread-static, so each thread keeps
''' its own copy; the configuration-backed and expert/login fields are ordinary shared fields that
''' every thread reads and writes together. Callers should run initcontrol on the current thread
''' before reading the session-backed properties.
''' </summary>
Public Class mainHidden


    ''' <summary>
    ''' ThreadStatic gives each thread its own copy of this field, so a thread that has not run
    ''' initcontrol sees the default (Nothing or 0). A reused thread keeps whatever the last
    ''' initcontrol or destructControl on that thread left behind.
    ''' </summary>
    <ThreadStatic()> Public Shared sORGShortNm As String
    <ThreadStatic()> Public Shared iDesignationID As Integer
    <ThreadStatic()> Public Shared iDepartmentID As Integer
    ''' <summary>
    ''' Not thread-static, so one value is shared by all threads. Neither initcontrol nor
    ''' destructControl touches this field or sExpertpath; they change only through their properties
    ''' or direct assignment.
    ''' </summary>
    Public Shared sExpertName As String
    Public Shared sExpertpath As String
    ''' <summary>
    ''' Backing field of ID; shared across threads and never loaded or cleared by the two methods
    ''' below.
    ''' </summary>
    Public Shared iID As Integer
    Public Shared Property ID() As Integer
        Get
            Return iID
        End Get
        Set(ByVal value As Integer)
            iID = value
        End Set
    End Property
    ''' <summary>
    ''' Process-wide like sExpertName and also left alone by initcontrol and destructControl, so a
    ''' value set here survives destructControl.
    ''' </summary>
    Public Shared iLoginId As Integer
    <ThreadStatic()> Public Shared iOfficeID As Integer
    <ThreadStatic()> Public Shared sOfficeName As String
    <ThreadStatic()> Public Shared sORGFullNm As String
    <ThreadStatic()> Public Shared iOrgID As Integer
    <ThreadStatic()> Public Shared iParentOfficeID As Integer
    <ThreadStatic()> Public Shared iPostID As Integer
    <ThreadStatic()> Public Shared iProposalID As Integer
    <ThreadStatic()> Public Shared iRoleId As Integer
    <ThreadStatic()> Public Shared sLoginNm As String


    'Added on 12/3/2015
    Public Shared iSinglewin As Integer


    ''' <summary>
    ''' These configuration-backed codes, down to iDCRCellID, are plain shared fields. A change made
    ''' on one thread, including a reset by destructControl, is seen by every other thread.
    ''' </summary>
    Public Shared iZBCID As Integer
    Public Shared iBIID As Integer
    Public Shared iArchitectID As Integer
    Public Shared iLicenseEngineer As Integer
    Public Shared iStructuralEngineer As Integer
    Public Shared iSupervisorID As Integer
    Public Shared iDraftsman As Integer



    Public Shared iEEID As Integer

    Public Shared iCommID As Integer
    Public Shared iAcommID As Integer
    Public Shared iCommitteeID As Integer

    Public Shared iBOID As Integer
    Public Shared iCEID As Integer

    Public Shared iOutwardID As Integer


    Public Shared iDCRCellID As Integer
    'Other Details
    Public Shared Property ORGShortNm() As String
        Get
            Return sORGShortNm
        End Get
        Set(ByVal value As String)
            sORGShortNm = value
        End Set
    End Property

    ''' <summary>
    ''' Each property reads or writes its backing field directly, with no checks or conversion, so
    ''' setting the property and setting the field have the same effect. For thread-static fields
    ''' the getter returns the calling thread's copy.
    ''' </summary>
    Public Shared Property DepartmentID() As Integer
        Get
            Return iDepartmentID
        End Get
        Set(ByVal value As Integer)
            iDepartmentID = value
        End Set
    End Property


    Public Shared Property DesignationID() As Integer
        Get
            Return iDesignationID
        End Get
        Set(ByVal value As Integer)
            iDesignationID = value
        End Set
    End Property
    Public Shared Property ExpertName() As String
        Get
            Return sExpertName
        End Get
        Set(ByVal value As String)
            sExpertName = value
        End Set
    End Property
    Public Shared Property Expertpath() As String
        Get
            Return sExpertpath
        End Get
        Set(ByVal value As String)
            sExpertpath = value
        End Set
    End Property


    Public Shared Property LoginId() As Integer
        Get
            Return iLoginId
        End Get
        Set(ByVal value As Integer)
            iLoginId = value
        End Set
    End Property
    Public Shared Property OfficeID() As Integer
        Get
            Return iOfficeID
        End Get
        Set(ByVal value As Integer)
            iOfficeID = value
        End Set
    End Property
    Public Shared Property OfficeName() As String
        Get
            Return sOfficeName
        End Get
        Set(ByVal value As String)
            sOfficeName = value
        End Set
    End Property
    Public Shared Property ORGFullNm() As String
        Get
            Return sORGFullNm
        End Get
        Set(ByVal value As String)
            sORGFullNm = value
        End Set
    End Property
    Public Shared Property OrgID() As Integer
        Get
            Return iOrgID
        End Get
        Set(ByVal value As Integer)
            iOrgID = value
        End Set
    End Property
    Public Shared Property ParentOfficeID() As Integer
        Get
            Return iParentOfficeID
        End Get
        Set(ByVal value As Integer)
            iParentOfficeID = value
        End Set
    End Property
    Public Shared Property PostID() As Integer
        Get
            Return iPostID
        End Get
        Set(ByVal value As Integer)
            iPostID = value
        End Set
    End Property
    Public Shared Property ProposalID() As Integer
        Get
            Return iProposalID
        End Get
        Set(ByVal value As Integer)
            iProposalID = value
        End Set
    End Property

    Public Shared Property RoleId() As Integer
        Get
            Return iRoleId
        End Get
        Set(ByVal value As Integer)
            iRoleId = value
        End Set
    End Property


    Public Shared Property LoginNm() As String
        Get
            Return sLoginNm
        End Get
        Set(ByVal value As String)
            sLoginNm = value
        End Set
    End Property

    Public Shared Property CEID() As Integer
        Get
            Return iCEID
        End Get
        Set(ByVal value As Integer)
            iCEID = value
        End Set
    End Property

    Public Shared Property EEID() As Integer
        Get
            Return iEEID
        End Get
        Set(ByVal value As Integer)
            iEEID = value
        End Set
    End Property

    Public Shared Property CommID() As Integer
        Get
            Return iCommID
        End Get
        Set(ByVal value As Integer)
            iCommID = value
        End Set
    End Property
    Public Shared Property AcommID() As Integer
        Get
            Return iAcommID
        End Get
        Set(ByVal value As Integer)
            iAcommID = value
        End Set
    End Property

    Public Shared Property CommitteeID() As Integer
        Get
            Return iCommitteeID
        End Get
        Set(ByVal value As Integer)
            iCommitteeID = value
        End Set
    End Property
    Public Shared Property Singlewin() As Integer
        Get
            Return iSinglewin
        End Get
        Set(ByVal value As Integer)
            iSinglewin = value
        End Set
    End Property



    Public Shared Property ZBCID() As Integer
        Get
            Return iZBCID
        End Get
        Set(ByVal value As Integer)
            iZBCID = value
        End Set
    End Property
    Public Shared Property BIID() As Integer
        Get
            Return iBIID
        End Get
        Set(ByVal value As Integer)
            iBIID = value
        End Set
    End Property
    Public Shared Property BOID() As Integer
        Get
            Return iBOID
        End Get
        Set(ByVal value As Integer)
            iBOID = value
        End Set
    End Property
    Public Shared Property ArchitectID() As Integer
        Get
            Return iArchitectID
        End Get
        Set(ByVal value As Integer)
            iArchitectID = value
        End Set
    End Property
    Public Shared Property LicenseEngineer() As Integer
        Get
            Return iLicenseEngineer
        End Get
        Set(ByVal value As Integer)
            iLicenseEngineer = value
        End Set
    End Property
    Public Shared Property StructuralEngineer() As Integer
        Get
            Return iStructuralEngineer
        End Get
        Set(ByVal value As Integer)
            iStructuralEngineer = value
        End Set
    End Property
    Public Shared Property SupervisorID() As Integer
        Get
            Return iSupervisorID
        End Get
        Set(ByVal value As Integer)
            iSupervisorID = value
        End Set
    End Property
    Public Shared Property Draftsman() As Integer
        Get
            Return iDraftsman
        End Get
        Set(ByVal value As Integer)
            iDraftsman = value
        End Set
    End Property

    'Outward
    Public Shared Property OutwardID() As Integer
        Get
            Return iOutwardID
        End Get
        Set(ByVal value As Integer)
            iOutwardID = value
        End Set
    End Property

    Public Shared Property DCRCellID() As Integer
        Get
            Return iDCRCellID
        End Get
        Set(ByVal value As Integer)
            iDCRCellID = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the session values into the thread-static fields, then the configuration values into
    ''' the shared fields. Session-backed fields are always overwritten. Configuration-backed fields
    ''' keep their previous value when their key yields an empty string, so a call with an empty key
    ''' does not zero an earlier value.
    ''' </summary>
    Public Shared Sub initcontrol()
        ' The session value is assigned without an explicit conversion, so the property's type
        ' decides the conversion: String targets take it as text, Integer targets convert it
        ' numerically. The integer conversions fail if the value cannot be read as a number.
        ORGShortNm = Config_Session.SessionValue(Config_Session.enConfigKeys.ORGShortNm)
        DesignationID = Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationCode)
        DepartmentID = Config_Session.SessionValue(Config_Session.enConfigKeys.DepartmentID)

        OfficeID = Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeID)
        OfficeName = Config_Session.SessionValue(Config_Session.enConfigKeys.OfficeName)
        ORGFullNm = Config_Session.SessionValue(Config_Session.enConfigKeys.ORGFullNm)
        OrgID = Config_Session.SessionValue(Config_Session.enConfigKeys.OrgID)
        ParentOfficeID = Config_Session.SessionValue(Config_Session.enConfigKeys.ParentOfficeID)
        PostID = Config_Session.SessionValue(Config_Session.enConfigKeys.PostID)
        ' Unlike its neighbours, ProposalID goes through Val, which reads only the leading number
        ' of the text. So "15x" gives 15 and text with no leading digits gives 0, instead of
        ' failing the conversion.
        ProposalID = Val(Config_Session.SessionValue(Config_Session.enConfigKeys.ProposalID))
        RoleId = Config_Session.SessionValue(Config_Session.enConfigKeys.RoleId)
        LoginNm = Config_Session.SessionValue(Config_Session.enConfigKeys.LoginNm)

        ' The key is read once for the emptiness test and again for the value, so GetConfigValue
        ' is called twice per key. The value is converted implicitly to Integer, so a non-empty,
        ' non-numeric setting raises a conversion error at this point, and the assignments after
        ' it are skipped.
        If Config_Session.GetConfigValue("ZBCID") <> "" Then
            ZBCID = Config_Session.GetConfigValue("ZBCID")
        End If

        If Config_Session.GetConfigValue("BIID") <> "" Then
            BIID = Config_Session.GetConfigValue("BIID")
        End If

        If Config_Session.GetConfigValue("ArchitectID") <> "" Then
            ArchitectID = Config_Session.GetConfigValue("ArchitectID")
        End If

        If Config_Session.GetConfigValue("LicenseEngineer") <> "" Then
            LicenseEngineer = Config_Session.GetConfigValue("LicenseEngineer")
        End If

        If Config_Session.GetConfigValue("StructuralEngineer") <> "" Then
            StructuralEngineer = Config_Session.GetConfigValue("StructuralEngineer")
        End If

        If Config_Session.GetConfigValue("SupervisorID") <> "" Then
            SupervisorID = Config_Session.GetConfigValue("SupervisorID")
        End If

        If Config_Session.GetConfigValue("Draftsman") <> "" Then
            Draftsman = Config_Session.GetConfigValue("Draftsman")
        End If

        'Added on 12/3/2015
        If Config_Session.GetConfigValue("singlewin") <> "" Then
            ' CInt rounds rather than truncates, and a tie goes to the even number: "7.5" becomes
            ' 8 and "6.5" becomes 6. From this key on, every configuration value is converted with
            ' CInt explicitly, where the earlier keys rely on implicit conversion to the same
            ' effect.
            Singlewin = CInt(Config_Session.GetConfigValue("singlewin"))
        End If
        If Config_Session.GetConfigValue("EEID") <> "" Then
            EEID = CInt(Config_Session.GetConfigValue("EEID"))
        End If
        If Config_Session.GetConfigValue("CommID") <> "" Then
            CommID = CInt(Config_Session.GetConfigValue("CommID"))
        End If
        If Config_Session.GetConfigValue("AcommID") <> "" Then
            AcommID = CInt(Config_Session.GetConfigValue("AcommID"))
        End If
        If Config_Session.GetConfigValue("CommitteeID") <> "" Then
            CommitteeID = CInt(Config_Session.GetConfigValue("CommitteeID"))
        End If
        If Config_Session.GetConfigValue("BOID") <> "" Then
            BOID = CInt(Config_Session.GetConfigValue("BOID"))
        End If
        If Config_Session.GetConfigValue("CEID") <> "" Then
            CEID = CInt(Config_Session.GetConfigValue("CEID"))
        End If

        If Config_Session.GetConfigValue("OutwardID") <> "" Then
            OutwardID = CInt(Config_Session.GetConfigValue("OutwardID"))
        End If

        If Config_Session.GetConfigValue("DCRCellID") <> "" Then
            DCRCellID = CInt(Config_Session.GetConfigValue("DCRCellID"))
        End If

    End Sub
    ''' <summary>
    ''' Resets the fields that initcontrol loads, so running initcontrol again afterwards rebuilds
    ''' them from session and configuration. ExpertName, Expertpath, ID and LoginId are not reset
    ''' here.
    ''' </summary>
    Public Shared Sub destructControl()
        ' Assigning Nothing to a String property leaves a null reference rather than an empty
        ' string, so code reading OfficeName, ORGFullNm or LoginNm after this call must allow for
        ' null.
        ORGShortNm = Nothing
        ' For the Integer properties, Nothing is the type's default, so these assignments set them
        ' to 0.
        DesignationID = Nothing
        DepartmentID = Nothing
        OfficeID = Nothing
        OfficeName = Nothing
        ORGFullNm = Nothing
        OrgID = Nothing
        ParentOfficeID = Nothing
        PostID = Nothing
        ProposalID = Nothing
        RoleId = Nothing
        LoginNm = Nothing

        ' These shared configuration codes become 0 for every thread, not just the caller's. They
        ' stay 0 until some thread runs initcontrol again with non-empty configuration values.
        ZBCID = Nothing
        BIID = Nothing
        ArchitectID = Nothing
        LicenseEngineer = Nothing
        StructuralEngineer = Nothing
        SupervisorID = Nothing
        Draftsman = Nothing
        Singlewin = Nothing
        EEID = Nothing
        CommID = Nothing
        AcommID = Nothing
        CommitteeID = Nothing
        BOID = Nothing
        CEID = Nothing
        OutwardID = Nothing
        DCRCellID = Nothing

    End Sub

End Class
