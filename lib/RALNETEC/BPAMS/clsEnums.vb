Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The enumerations of the proposal data. Values that are stored in the tables (case type, challan
    ''' type and status, payment status, drawing state...) are the numbers the pages compare them with;
    ''' the "All"/"NotDefined" members of a filter are -1, the value the pages also pass as a literal
    ''' for "any". Members differing only in letter case are one member (Visual Basic names are not
    ''' case-sensitive), so enChallanType.ALL and enChallanType.All name the same value.
    ''' </summary>
    Public Class clsEnums

        ''' <summary>User types of the login (module of the login row, and the session's user type).</summary>
        Public Enum enUserType
            MSWID = 1
            CONTRACTOR = 2
            ''' <summary>The DCR cell, designation 16: the creator class of a scrutiny challan.</summary>
            DistrictCheckingCell = 16
        End Enum

        ''' <summary>Person type of a local login (third column of CoLogin.Login); OTHER is a contractor.</summary>
        Public Enum enMSWUserType
            OTHER = 2
        End Enum

        ''' <summary>
        ''' Case type of a proposal (B_ProjectDetails.CaseType); the descriptions and short names are
        ''' the clsOrgEnumConfig rows of enCaseType. The revision checks of ChangeStatusCommon pair
        ''' New Construction 1, Additional Construction 2 and Substantial Additional Construction 3.
        ''' </summary>
        Public Enum enCaseType
            New_Construction = 1
            NewCase = 1
            Additional_Construction = 2
            Substantial_Additional_Construction = 3
            Partial_Occupancy_Certificate = 4
            Developer = 6
            RetentionPeriod = 7
            Reclaimation = 8
            Composition = 9
            Houseing = 10
        End Enum

        ''' <summary>Building uses that the pages test by value: the BP_Misc land-use ID.</summary>
        Public Enum enBuildingUse
            Utility = 5
        End Enum

        ''' <summary>Building types; the organisation's list is in clsOrgEnumConfig (EnumType enBuildingType).</summary>
        Public Enum enBuildingType
            Lowrise = 1
            Highrise = 2
        End Enum

        ''' <summary>Building structures; the organisation's list is in clsOrgEnumConfig (EnumType enBuildingStructure).</summary>
        Public Enum enBuildingStructure
            RCC = 1
            LoadBearing = 2
        End Enum

        ''' <summary>Plot structures; the organisation's list is in clsOrgEnumConfig (EnumType enPlotStructure).</summary>
        Public Enum enPlotStructure
            Highrise = 1
            Lowrise = 2
        End Enum

        ''' <summary>Application types; the organisation's list is in clsOrgEnumConfig (EnumType enApplicationType).</summary>
        Public Enum enApplicationType
            Building = 1
        End Enum

        ''' <summary>Location type of a plot as written to the general details; listed in clsOrgEnumConfig.</summary>
        Public Enum enLocationInGeneralDetail
            Urban = 1
            SubUrban = 2
        End Enum

        ''' <summary>Unit (flat) types; the organisation's list is in clsOrgEnumConfig (EnumType FlatTypeEnum).</summary>
        Public Enum FlatTypeEnum
            enFlat = 1
            enShop = 2
            enOffice = 3
            enGodown = 4
            enProfOffice = 5
            enOthers = 6
        End Enum

        ''' <summary>The enum lists clsOrgEnumConfigs.GetEnums reads.</summary>
        Public Enum enOrgEnumConfig
            BuildingType = 1
        End Enum

        ''' <summary>Challan stage (the challan helper's "type" argument).</summary>
        Public Enum enChallanStage
            None = 0
            ReconcileVerification = 1
        End Enum

        ''' <summary>
        ''' Challan status: 0 is a draft, 1 a published challan (the lists show "Draft" and
        ''' "Published"). The other members are filters: All and Active are -1 (any),
        ''' fromtoChallanId (-2) reads the challans from the given challan ID on, NotAttched (-3) the
        ''' challans with no receipt attached.
        ''' </summary>
        Public Enum enChallanStatus
            [New] = 0
            FillUpStart = 0
            Saved = 0
            InProgress = 0
            NotReady = 0
            Published = 1
            Generated = 1
            Issued = 1
            Accepted = 1
            All = -1
            A = -1
            Active = -1
            NotDefined = -1
            fromtoChallanId = -2
            NotAttched = -3
        End Enum

        ''' <summary>
        ''' Challan type (the pages note General = 3, Reissue = 5 and Cancellation = 13); All, A and
        ''' NotDefined are -1 (any).
        ''' </summary>
        Public Enum enChallanType
            All = -1
            A = -1
            NotDefined = -1
            Scrutiny = 1
            Srutiny = 1
            Sanction = 2
            GeneralChallan = 3
            Inward_Challan = 3
            reregChallan = 4
            ReissueChallan = 5
            DemandNote = 6
            Building = 7
            Corporate_Administration = 8
            Process_Fee = 9
            Online = 10
            Consolidated_chalan = 11
            lumsumdues = 12
            Cancellation = 13
            CancellationChallan = 13
            NoSheet = 14
            NoDuesCase = 15
        End Enum

        ''' <summary>
        ''' Payment status of a challan: 0 not paid, 1 paid, 2 partly paid (the pages pass "0,2" for
        ''' the unpaid ones), then the verification states; All and NotDefined are -1 (any).
        ''' </summary>
        Public Enum enPaymentStatus
            All = -1
            NotDefined = -1
            NotPaid = 0
            Pending = 0
            Paid = 1
            PartiallyPaid = 2
            Partially_Paid = 2
            partialpaid = 2
            Verified = 3
            ReconcileVerified = 4
            SMSVerified = 5
        End Enum

        Public Enum enPaymentMode
            Cash = 1
            Cheque = 2
        End Enum

        ''' <summary>
        ''' Consultant types: the values of the applicant-type lists (clsOrgEnumConfig rows of
        ''' enConsultantType, 6 to 16), also a consultant's sub-class.
        ''' </summary>
        Public Enum enConsultantType
            none = 0
            Architect = 6
            SeniorArchitect = 6
            SeniorLicenseEngineer = 7
            SeniorStructuralEngineer = 8
            SupJuniorCivilEngineer = 9
            SupervisorI = 9
            DegreeHolder = 10
            Senior_Town_Planner = 10
            SupervisorII = 10
            DiplomaHolder = 11
            Junior_Town_Planner = 11
            SupervisorIII = 11
            Planner = 12
            Town_Planning = 12
            TownPlanner = 12
            Landscape_Architect = 13
            LandscapeArchitect = 13
            Urban_Designer = 14
            Developer = 15
            Firm = 16
        End Enum

        ''' <summary>
        ''' Drawing state of a proposal (BP_Proposal_Status.DwgSubStatus). Passed in rules: 5, 7, 8, 14;
        ''' rejected: 3, 9, 10, 12; scrutiny done: 4; the rest pending.
        ''' </summary>
        Public Enum enDrawingState
            ''' <summary>Drawing not attached.</summary>
            DNA = 0
            ''' <summary>Scrutiny pending.</summary>
            SP = 1
            ''' <summary>Scrutiny can not be done.</summary>
            SCD = 3
            ''' <summary>Scrutiny done.</summary>
            SD = 4
            ''' <summary>Drawing passed in rules.</summary>
            DPIR = 5
            ''' <summary>Drawing not in format.</summary>
            DNI = 6
            ''' <summary>Printing pending.</summary>
            PP = 7
            ''' <summary>Printing done.</summary>
            PD = 8
            ''' <summary>Failed in rules.</summary>
            FIR = 9
            ''' <summary>Drawing rejected in rules.</summary>
            DRIR = 10
            ''' <summary>Conversion pending.</summary>
            CP = 11
            ''' <summary>Conversion can not be done.</summary>
            CCD = 12
            ''' <summary>Conversion done.</summary>
            CD = 13
            ''' <summary>Printing verified.</summary>
            PV = 14
            IDG = 15
            VBO = 16
        End Enum

        ''' <summary>Further drawing/document sub-states of the plinth process (beside 5, 7 and 8).</summary>
        Public Enum enDocumentDWGProcessSubStatus
            PaymentConfirmation = 17
            DocumentFileSentToScan = 18
        End Enum

        Public Enum enExternalID
            Applicant = 1
        End Enum

        ''' <summary>File types of the approved drawings (CSMsgFLow.VMsgDocument.GetApprovedDrawing).</summary>
        Public Enum enFileType
            DCRTemplateFinalPDF = 7
        End Enum

        Public Enum enInwardOutwardCategory
            Inward = 1
        End Enum

        Public Enum enInwardOutwardType
            ApplicationToCommissioner = 1
        End Enum

        Public Enum enNext_Preview_Flow
            NextFlow = 1
            PreviousFlow = 2
            DCRSubEngToJudge = 3
        End Enum

        ''' <summary>Keys of BPAMSCommon.getClientPath.</summary>
        Public Enum enPages
            PaymentsXML = 1
        End Enum

        ''' <summary>Plot area limit in square feet (the pages compare the plot area with CDbl of it).</summary>
        Public Enum enPlotArea
            between2nA4 = 4000
        End Enum

        ''' <summary>
        ''' Which set of sanction data: PD_Drawing/Sanction 1 (as per drawing), PD_Authority/Authority 2
        ''' (as per authority); BuildingTab and NBC (55) are the "checked by" values of the editors.
        ''' </summary>
        Public Enum enPlotDetails
            PD_Drawing = 1
            Sanction = 1
            PD_Authority = 2
            Authority = 2
            BuildingTab = 3
            NBC = 55
        End Enum

        ''' <summary>Scrutiny filter of the proposal lists.</summary>
        Public Enum enProposalScrutiny
            All = -1
            None = 0
        End Enum

        ''' <summary>State of a proposal (B_ProjectDetails.State).</summary>
        Public Enum enProposalState
            Closed = 3
        End Enum

        Public Enum enProposalStatus
            Processing = 2
        End Enum

        ''' <summary>Remark type of B_ScrutinyRemarks.NoType: note-sheet remarks are scrutiny remarks; Current (-1) is any.</summary>
        Public Enum enRemarksType
            Current = -1
            Scrutiny = 1
            NoteSheet = 1
        End Enum

        Public Enum enUnitType
            Building = 1
        End Enum

        ''' <summary>State of a message in its flow (CSMsgFLow).</summary>
        Public Enum enWorkFlowState
            MemberSentBack = 4
        End Enum

        Public Enum enWorkFlowTemplate
            ProposalWorkFlowType = 1
        End Enum

        Public Enum enColonyType
            ColonyType = 1
        End Enum

        Public Enum enColonyLegalStatus
            Legal = 1
        End Enum

        ''' <summary>Affidavit categories.</summary>
        Public Enum enAffidavit
            Architect = 1
            Developer = 2
            SitePhoto = 3
        End Enum

        ''' <summary>State of an affidavit part; the final status 4 is "completed, verified by the architect".</summary>
        Public Enum enAffidavitStatus
            NotCompleted = 0
            Not_Applicable = 3
            Completed_Verified_By_Architect = 4
            Not_Completed_Verified_With_Warnings = 5
        End Enum

        ''' <summary>Officer's verification of an affidavit (kept apart from enAffidavitStatus 4 and 5).</summary>
        Public Enum enVerified
            NotVerified = 0
            Verified = 1
            Rejected = 2
        End Enum

        ''' <summary>A warning withdrawn (WS_Affidavits lists status 2 as "Withdraw Warning").</summary>
        Public Enum enNotifiCationStatusTYpe
            InActive = 2
        End Enum

        ''' <summary>Kind of rejection of a status-history row.</summary>
        Public Enum enRejectionType
            SiteVisitScrutiny = 1
            penaltyForProjectNonCompletion = 2
            Charsua = 3
        End Enum
    End Class
End Namespace
