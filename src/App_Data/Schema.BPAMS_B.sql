-- Proposal data classes of RALNETEC.BPAMS (lib/RALNETEC/BPAMS/B_*.vb): one table per class, named as
-- the class, columns named as its properties.

-- The proposal (ProposalId = DocId, its CSMsgFLow message, where the caller can keep them equal);
-- ApplicantId is the architect's ExpertID; dates default to 1900-01-01 as the pages expect.
CREATE TABLE B_ProjectDetails (ProposalId INTEGER PRIMARY KEY AUTOINCREMENT, DocId INTEGER, ParentProposalId INTEGER DEFAULT 0,
    FileNo TEXT DEFAULT '', TempNo TEXT DEFAULT '', FormNo TEXT DEFAULT '', FolderPath TEXT DEFAULT '', ProposalDate DATETIME,
    ApplicantId INTEGER DEFAULT 0, ApplicationType INTEGER DEFAULT 0, CaseType INTEGER DEFAULT 0, CaseTrack INTEGER DEFAULT 0,
    CaseDept TEXT DEFAULT '', Category INTEGER DEFAULT 0, ProjectType INTEGER DEFAULT 0, RevisionNo INTEGER DEFAULT 0,
    NoofSubmission INTEGER DEFAULT 0, CreatedOfficeId INTEGER DEFAULT 0, LocationID INTEGER DEFAULT 0, Title TEXT DEFAULT '',
    OwnerName TEXT DEFAULT '', OwnerAddress TEXT DEFAULT '', Address1 TEXT DEFAULT '', City TEXT DEFAULT '', OwnerPincode TEXT DEFAULT '',
    DependentName TEXT DEFAULT '', Owner_ContactNo TEXT DEFAULT '', Owner_EmailId TEXT DEFAULT '', LandlineNumber TEXT DEFAULT '',
    DeveloperName TEXT DEFAULT '', Developer_LicenceNo TEXT DEFAULT '', Self_Selluse INTEGER DEFAULT 0, ApprovedByID INTEGER DEFAULT 0,
    ApprovedOn DATETIME);
CREATE INDEX B_ProjectDetails_DocId ON B_ProjectDetails (DocId);

CREATE TABLE B_Colony_Plots (PlotID INTEGER PRIMARY KEY AUTOINCREMENT, ProposalId INTEGER, ColonyID INTEGER DEFAULT 0, PlotName TEXT DEFAULT '',
    PlotArea DOUBLE DEFAULT 0, PlotStatus INTEGER DEFAULT 0, LandUse INTEGER DEFAULT 0, LandSubUse INTEGER DEFAULT 0,
    LocationType INTEGER DEFAULT 0, AreaZone TEXT DEFAULT '', RoadWidth DOUBLE DEFAULT 0, TotalBuiltupArea DOUBLE DEFAULT 0,
    ReadyRecValue DOUBLE DEFAULT 0, North TEXT DEFAULT '', North_Value TEXT DEFAULT '', South TEXT DEFAULT '', South_Value TEXT DEFAULT '',
    East TEXT DEFAULT '', East_Value TEXT DEFAULT '', West TEXT DEFAULT '', West_Value TEXT DEFAULT '', Aerodrometype INTEGER DEFAULT 0,
    Aero_Distance DOUBLE DEFAULT 0);
CREATE TABLE B_SiteInformation (ProposalId INTEGER PRIMARY KEY AUTOINCREMENT, Field1 TEXT DEFAULT '', Field2 TEXT DEFAULT '', Field3 TEXT DEFAULT '');
CREATE TABLE B_ConsultantDetails (ProposalId INTEGER PRIMARY KEY AUTOINCREMENT, ConsultantId INTEGER DEFAULT 0);
CREATE TABLE B_FirmDetails (FirmId INTEGER PRIMARY KEY AUTOINCREMENT, FirmName TEXT DEFAULT '', PersonId INTEGER DEFAULT 0);
CREATE TABLE B_Project_AnnexureA2 (ProposalID INTEGER PRIMARY KEY AUTOINCREMENT, CheckList1 INTEGER DEFAULT 0);
CREATE TABLE B_Project_AnnexureB (ProposalID INTEGER PRIMARY KEY AUTOINCREMENT);

-- Proposed buildings and floors
CREATE TABLE B_ProjectBuildings (BuildingId INTEGER PRIMARY KEY AUTOINCREMENT, ProposalId INTEGER, PlotId INTEGER DEFAULT 0, BuildingName TEXT DEFAULT '',
    BuildingUse TEXT DEFAULT '', BuildingSubUse TEXT DEFAULT '', BuildingType TEXT DEFAULT '', BuildingStructure INTEGER DEFAULT 0,
    SeatingCapacity TEXT DEFAULT '', BuildingHeight TEXT DEFAULT '', NoofFloors INTEGER DEFAULT 0, NoOfWCs INTEGER DEFAULT 0,
    BuiltUpArea DOUBLE DEFAULT 0, TerraceArea DOUBLE DEFAULT 0, Margin_Front DOUBLE DEFAULT 0, Margin_Rear DOUBLE DEFAULT 0,
    Margin_Side1 DOUBLE DEFAULT 0, Margin_Side2 DOUBLE DEFAULT 0, PermissibleBasement INTEGER DEFAULT 0, BasementArea DOUBLE DEFAULT 0,
    RefugeFloorLevel TEXT DEFAULT '', FireConnection TEXT DEFAULT '', WalkWayConnection TEXT DEFAULT '', PorchProjection TEXT DEFAULT '');
CREATE TABLE B_ProjectBuildingFloors (FloorId INTEGER PRIMARY KEY AUTOINCREMENT, BuildingId INTEGER, FloorName TEXT DEFAULT '', FloorUse INTEGER DEFAULT 0,
    FloorSubUse INTEGER DEFAULT 0, FloorHeight TEXT DEFAULT '', TotalSlabArea TEXT DEFAULT '', Residential_Area DOUBLE DEFAULT 0,
    Commercial_Area DOUBLE DEFAULT 0, Industrial_Area DOUBLE DEFAULT 0, Special_Area DOUBLE DEFAULT 0, ParkingArea DOUBLE DEFAULT 0,
    ServiceArea DOUBLE DEFAULT 0);
CREATE TABLE B_FloorWiseBuildDetails (ID INTEGER PRIMARY KEY AUTOINCREMENT, ProposalId INTEGER, BuildingName TEXT DEFAULT '', FloorName TEXT DEFAULT '',
    FloorFSI DOUBLE DEFAULT 0, FloorBUArea DOUBLE DEFAULT 0);

-- Sanction data: plot (PlotDetailsType a clsEnums.enPlotDetails value: as per drawing / as per authority),
-- buildings (DeleteStatus 1 deleted), their uses, floors and units
CREATE TABLE B_SanctionPlots (PlotID INTEGER PRIMARY KEY AUTOINCREMENT, ProposalId INTEGER, PlotDetailsType INTEGER DEFAULT 0, PlotUse INTEGER DEFAULT 0,
    PlotSubUse INTEGER DEFAULT 0, GrossPlotArea DOUBLE DEFAULT 0, NetPlotArea DOUBLE DEFAULT 0, BalancePlotArea DOUBLE DEFAULT 0,
    NetPlotArea_Plus_Addition DOUBLE DEFAULT 0, Average_PlotWidth DOUBLE DEFAULT 0, Average_PlotDepth DOUBLE DEFAULT 0,
    Internal_RoadArea DOUBLE DEFAULT 0, TotalCoverage DOUBLE DEFAULT 0, Excess_Coverage DOUBLE DEFAULT 0, Excess_Tenement DOUBLE DEFAULT 0,
    Excess_Balacony DOUBLE DEFAULT 0, ClubHouse_Area DOUBLE DEFAULT 0, Slum_TDRArea DOUBLE DEFAULT 0, Amenity_TDRArea DOUBLE DEFAULT 0,
    Existing_StructureArea DOUBLE DEFAULT 0, Surrendered_Area DOUBLE DEFAULT 0, TemporaryConstArea DOUBLE DEFAULT 0, ExtraFSI DOUBLE DEFAULT 0,
    PROP_FSI DOUBLE DEFAULT 0, AdditionalFSI DOUBLE DEFAULT 0, Hardship_Area DOUBLE DEFAULT 0, SubStructure_No DOUBLE DEFAULT 0,
    SubStructure_Area DOUBLE DEFAULT 0, Podium DOUBLE DEFAULT 0, IndUnit_No DOUBLE DEFAULT 0, Consume_FSI DOUBLE DEFAULT 0, Perm_FSI DOUBLE DEFAULT 0,
    Existing_FSI DOUBLE DEFAULT 0, Amenity_Area DOUBLE DEFAULT 0, Openspace_Area DOUBLE DEFAULT 0, DPRoad_Area DOUBLE DEFAULT 0,
    Roadwidening_Area DOUBLE DEFAULT 0, PROP_BUA DOUBLE DEFAULT 0, Reservation_Area DOUBLE DEFAULT 0, Vshafthardship_Area DOUBLE DEFAULT 0,
    BasementStore DOUBLE DEFAULT 0, Total_BasementArea DOUBLE DEFAULT 0, TotalParkingArea DOUBLE DEFAULT 0, ReadyRecknorRate DOUBLE DEFAULT 0,
    Radarodabasement DOUBLE DEFAULT 0, ExcavationforBasement DOUBLE DEFAULT 0, ExcavationPerFooting DOUBLE DEFAULT 0);
CREATE TABLE B_SanctionBuildings (BuildingId INTEGER PRIMARY KEY AUTOINCREMENT, PlotId INTEGER, Name TEXT DEFAULT '', BuildingType TEXT DEFAULT '',
    BuildingHeight DOUBLE DEFAULT 0, NoOfBasement INTEGER DEFAULT 0, PWorkName TEXT DEFAULT '', FrontMargin TEXT DEFAULT '',
    RearMargin TEXT DEFAULT '', Side1Margin TEXT DEFAULT '', Side2Margin TEXT DEFAULT '', DeleteStatus INTEGER DEFAULT 0,
    No_Of_Pworks INTEGER DEFAULT 1);
CREATE TABLE B_SanctionBuildingUse (BuildingUseId INTEGER PRIMARY KEY AUTOINCREMENT, BuildingId INTEGER, BuildingUse INTEGER DEFAULT 0,
    BuildingSubUse INTEGER DEFAULT 0);
CREATE TABLE B_SanctionFloors (FloorId INTEGER PRIMARY KEY AUTOINCREMENT, BuildingId INTEGER, BuildingUseId INTEGER DEFAULT 0, FloorName TEXT DEFAULT '',
    SlabArea DOUBLE DEFAULT 0, FloorHeight DOUBLE DEFAULT 0, DeleteStatus INTEGER DEFAULT 0);
CREATE TABLE B_SanctionUnits (UnitId INTEGER PRIMARY KEY AUTOINCREMENT, FloorId INTEGER, Name TEXT DEFAULT '', Type INTEGER DEFAULT 0,
    Carpet_Area DOUBLE DEFAULT 0, DeleteStatus INTEGER DEFAULT 0);

-- Challans: master budget heads, challans (ChallanStatus 0 draft, 1 published; PaymentStatus 0 unpaid,
-- 1 paid, 2 partly paid, 3 reconciled; IsAttemptedOnline 1 when paid through the bank's online gateway), their heads and receipts
CREATE TABLE B_MstBudgetHeads (ID INTEGER PRIMARY KEY AUTOINCREMENT, Description TEXT DEFAULT '', BudgetCode TEXT DEFAULT '', BudgetType TEXT DEFAULT '',
    ParentId INTEGER DEFAULT 0, AltText TEXT DEFAULT '', iscalculated BOOLEAN DEFAULT 0, SortID INTEGER DEFAULT 0, Rate DOUBLE DEFAULT 0,
    BudgetHeadFormula TEXT DEFAULT '');
CREATE TABLE B_ProposalChallans (ChallanId INTEGER PRIMARY KEY AUTOINCREMENT, ProposalID INTEGER DEFAULT 0, ChallanNo TEXT DEFAULT '',
    ChallanType INTEGER DEFAULT 0, ChallanStatus INTEGER DEFAULT 0, Challandate DATETIME, PaymentStatus INTEGER DEFAULT 0,
    DeptType TEXT DEFAULT '', FileNo TEXT DEFAULT '', OwnerName TEXT DEFAULT '', ArchitectName TEXT DEFAULT '', Address TEXT DEFAULT '',
    Area TEXT DEFAULT '', TotalAmountBySystem DOUBLE DEFAULT 0, TotalAmountByAuthority DOUBLE DEFAULT 0, PrevPaidAmount DOUBLE DEFAULT 0,
    PrevPaymentDate DATETIME DEFAULT '1900-01-01 00:00:00', PrevReceiptNo TEXT DEFAULT '', ReferenceChallanID INTEGER DEFAULT 0,
    ConsultantId INTEGER DEFAULT 0, FirmId INTEGER DEFAULT 0, CreatorClsId INTEGER DEFAULT 0, CreatorId INTEGER DEFAULT 0,
    CreatedOn DATETIME, IsAttemptedOnline INTEGER DEFAULT 0);
CREATE TABLE B_ProposalChallanHeads (ID INTEGER PRIMARY KEY AUTOINCREMENT, ChallanID INTEGER, BudgetID INTEGER, AmountBySystem DOUBLE DEFAULT 0,
    AmountByAuthority DOUBLE DEFAULT 0, PreviousAmount DOUBLE DEFAULT 0, PaidAmount DOUBLE DEFAULT 0, ChallanFormula TEXT DEFAULT '',
    Remarks TEXT DEFAULT '');
CREATE TABLE B_ProposalChallanReceipt (ID INTEGER PRIMARY KEY AUTOINCREMENT, ChallanId INTEGER, ReceiptNo TEXT DEFAULT '', PaymentAmount DOUBLE DEFAULT 0,
    PaymentMode INTEGER DEFAULT 0, PaymentDate DATETIME, BankID INTEGER DEFAULT 0, BankName TEXT DEFAULT '', BranchName TEXT DEFAULT '',
    PayOrderNo TEXT DEFAULT '', ReconcileDate DATETIME);

-- Site visits (Status: 1 pending, 2 scheduled, 3 approved/done), remarks, affidavits, DCR operators
CREATE TABLE B_ProjectSiteVisits (ID INTEGER PRIMARY KEY AUTOINCREMENT, ProposalID INTEGER, ActionId INTEGER DEFAULT 0, DueDate DATETIME,
    VisitedOn DATETIME, VisitedBy INTEGER DEFAULT 0, Remarks TEXT DEFAULT '', Status INTEGER DEFAULT 0);
CREATE TABLE B_ScrutinyRemarks (Id INTEGER PRIMARY KEY AUTOINCREMENT, ProposalId INTEGER, Remarks TEXT DEFAULT '', Description TEXT DEFAULT '',
    RemarksDate DATETIME, NoType INTEGER DEFAULT 0, AuthorityId INTEGER DEFAULT 0, LanguageId INTEGER DEFAULT 0);
CREATE TABLE B_DocumentRemarks (ID INTEGER PRIMARY KEY AUTOINCREMENT, ProposalID INTEGER, DocumentID INTEGER, RemarkBy INTEGER DEFAULT 0,
    RemarkDate DATETIME, Remarks TEXT DEFAULT '');
CREATE TABLE B_ProjectAffidavits (Id INTEGER PRIMARY KEY AUTOINCREMENT, ProposalId INTEGER, Years INTEGER DEFAULT 0, QuarterType INTEGER DEFAULT 0,
    IsArchitect INTEGER DEFAULT 0, IsDeveloper INTEGER DEFAULT 0, IsSitePhoto INTEGER DEFAULT 0, FinalStatus INTEGER DEFAULT 0);
-- IsActive: 1 registered and waiting for activation, 0 activated; AuthenticationCode: SHA-256 hex of the security code
CREATE TABLE B_Draftman (ID INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT DEFAULT '', MobileNo TEXT DEFAULT '', EmailId TEXT DEFAULT '', Address TEXT DEFAULT '',
    City TEXT DEFAULT '', State TEXT DEFAULT '', PinCode INTEGER DEFAULT 0, LocationId INTEGER DEFAULT 0, IsActive INTEGER DEFAULT 1,
    AuthenticationCode TEXT DEFAULT '');
