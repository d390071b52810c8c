-- Tables of the RALNETEC.BPAMS classes of lib/RALNETEC/BPAMS/ (ProposalAppendixA, conditions, document
-- checklist, DCR-cell machines, AutoDCR scrutiny data, ...): one table per class, named as the class,
-- columns named as its properties (plus the key and the columns its lists return).

-- The older proposal structure, one row per B_ProjectDetails proposal (same ProposalID), written by
-- updateProposalAnnexureA; a load reads B_ProjectDetails first, then this row.
CREATE TABLE ProposalAppendixA (ProposalID INTEGER PRIMARY KEY AUTOINCREMENT, DocID INTEGER DEFAULT 0, VPNo TEXT DEFAULT '', TempNo TEXT DEFAULT '', CaseType TEXT DEFAULT '',
    CaseSubType TEXT DEFAULT '', CaseTrack TEXT DEFAULT '', CaseDept TEXT DEFAULT '', ProposalType TEXT DEFAULT '',
    ProposedProject TEXT DEFAULT '', ProposalStatus TEXT DEFAULT '', ProposalDate DATETIME DEFAULT '1900-01-01',
    ApprovalDate DATETIME DEFAULT '1900-01-01', ApprovedById INTEGER DEFAULT 0, ArchitectID INTEGER DEFAULT 0,
    ArchitectTypeName TEXT DEFAULT '', DeveloperName TEXT DEFAULT '', ApplicantName TEXT DEFAULT '',
    ApplicantAddress TEXT DEFAULT '', OwnerFName TEXT DEFAULT '', OwnerMName TEXT DEFAULT '',
    OwnerLName TEXT DEFAULT '', PahAddress TEXT DEFAULT '', PahMName TEXT DEFAULT '', AreaCode INTEGER DEFAULT 0,
    WardID INTEGER DEFAULT 0, Sector TEXT DEFAULT '', PlotNo TEXT DEFAULT '', FinalPlotNo TEXT DEFAULT '',
    CTSNo TEXT DEFAULT '', TikaNo TEXT DEFAULT '', HissaNo TEXT DEFAULT '', GutNo TEXT DEFAULT '',
    PlotZone TEXT DEFAULT '', PlotArea DOUBLE DEFAULT 0, TotalFSI DOUBLE DEFAULT 0, AutoDCRRunKey TEXT DEFAULT '',
    FolderName TEXT DEFAULT '', RevNo INTEGER DEFAULT 0, CurrentStage INTEGER DEFAULT 0,
    ParentProposalID INTEGER DEFAULT 0, ReservationID INTEGER DEFAULT 0, DEID INTEGER DEFAULT 0,
    DEName TEXT DEFAULT '', EEID INTEGER DEFAULT 0, EEName TEXT DEFAULT '', Title TEXT DEFAULT '',
    PropUniqueID TEXT DEFAULT '');

-- The land parcel part of the older structure.
CREATE TABLE ProposalAppendixB (ProposalID INTEGER PRIMARY KEY AUTOINCREMENT, DocID INTEGER DEFAULT 0);

-- Master conditions: ParentID 0 rows are the headings of a sub-category (CategorySubType) of a category
-- (CategoryType, the pages' ival); the conditions of a sub-category have its heading as ParentID.
CREATE TABLE MSTConditions (ConditionID INTEGER PRIMARY KEY AUTOINCREMENT, CategoryType INTEGER DEFAULT 0, CategorySubType INTEGER DEFAULT 0,
    Description TEXT DEFAULT '', ParentID INTEGER DEFAULT 0, CONDITIONS_SR_No INTEGER DEFAULT 0);

-- Conditions applied to a proposal; CategoryName is the description of the condition's heading; IsComplied
-- (ProposalConditions.IsCompliedEnum) 2 not complied yet; VersionID the version it was added for (AddMasterConditions' iVersion), -1 none.
CREATE TABLE ProposalConditions (ID INTEGER PRIMARY KEY AUTOINCREMENT, ProposalId INTEGER, ConditionId INTEGER, MessageID INTEGER DEFAULT 0,
    Remarks TEXT DEFAULT '', Pro_COND_SR_No INTEGER DEFAULT 0, CreatedOnDate DATETIME, ObjectionType INTEGER DEFAULT 0,
    condiAttacht TEXT DEFAULT '', CategoryName TEXT DEFAULT '', IsComplied INTEGER DEFAULT 2, VersionID INTEGER DEFAULT -1);
CREATE INDEX ProposalConditions_ProposalId ON ProposalConditions (ProposalId);

-- The document checklist: master documents (DocumentType 1 mandatory, 2 optional, 3 additional, 4 NOC,
-- 5 affidavit; CaseType a list of case types, '' for all; DeptID 0 for all departments) and the state of
-- each document of a proposal, per case type: a follow-on application (case types 100-400) has its own rows
-- (written by NT_DocumentMaster.SaveDocmentCheckList and NT_DocumentAttachment.UpdateNTDocumentChecklist).
CREATE TABLE NT_DocumentMaster (DocumentID INTEGER PRIMARY KEY AUTOINCREMENT, DocumentName TEXT DEFAULT '', OtherLang_Name TEXT DEFAULT '',
    DocumentType INTEGER DEFAULT 1, DocumentGroupID INTEGER DEFAULT 0, SortID INTEGER DEFAULT 0, CaseType TEXT DEFAULT '',
    DeptID INTEGER DEFAULT 0, ObjectionRequire INTEGER DEFAULT 0);
CREATE TABLE NT_DocumentChecklist (ProposalID INTEGER, DocumentID INTEGER, AttachedFlag INTEGER DEFAULT 0, VerifiedFlag INTEGER DEFAULT 0,
    ValidateFlag INTEGER DEFAULT 0, PageNo INTEGER DEFAULT 0, PageToNo INTEGER DEFAULT 0, DeptID INTEGER DEFAULT 0,
    CaseType TEXT DEFAULT '', Remarks TEXT DEFAULT '', RemarkBy TEXT DEFAULT '', VersionNo TEXT DEFAULT '', RemarkDate DATETIME,
    PRIMARY KEY (ProposalID, DocumentID, CaseType));
-- Files attached to a checklist document (the property ProposaID is the ProposalID column); Status 0
-- current submission, 1 kept from an earlier one; Type 51 the miscellaneous documents (Misc_DocumentProcess).
CREATE TABLE NT_DocumentAttachment (AttachID INTEGER PRIMARY KEY AUTOINCREMENT, DocumentId INTEGER DEFAULT 0, ProposalID INTEGER, Type INTEGER DEFAULT 0,
    AttachedFileName TEXT DEFAULT '', AttachedOn DATETIME, AttachmentPath TEXT DEFAULT '', Extension TEXT DEFAULT '', Status INTEGER DEFAULT 0);
CREATE INDEX NT_DocumentAttachment_ProposalID ON NT_DocumentAttachment (ProposalID, DocumentId);

-- Machines (network adapters: Caption, MACAddress, Description) registered for DCR-cell operators;
-- DeviceType (Person_Security.enDeviceType): 1 a mobile registered by e-mail ID, 2 a machine.
CREATE TABLE Person_Security (ID INTEGER PRIMARY KEY AUTOINCREMENT, PersonID INTEGER, PersonName TEXT DEFAULT '', MobileNo TEXT DEFAULT '',
    MachineName TEXT DEFAULT '', Caption TEXT DEFAULT '', MACAddress TEXT DEFAULT '', Description TEXT DEFAULT '', IsActive INTEGER DEFAULT 1,
    DeviceType INTEGER DEFAULT 2);

-- Discretions of a proposal's AutoDCR scrutiny (Status 0 pending) with the authority's handling.
CREATE TABLE LORRETORDiscretion (DiscretionID INTEGER PRIMARY KEY AUTOINCREMENT, ProposalID INTEGER, DiscretionName TEXT DEFAULT '',
    Description TEXT DEFAULT '', Required TEXT DEFAULT '', Proposed TEXT DEFAULT '', Flag INTEGER DEFAULT 0, Status INTEGER DEFAULT 0,
    Remarks TEXT DEFAULT '', RemarkName TEXT DEFAULT '', AUTODCRID INTEGER DEFAULT 0, VERSION INTEGER DEFAULT 0,
    ParentId INTEGER DEFAULT 0, DeleteStatus INTEGER DEFAULT 0, OtherStatus INTEGER DEFAULT 0, Concessionby TEXT DEFAULT '', ApprovedBy INTEGER DEFAULT 0);

-- Plot data of the AutoDCR scrutiny (one row per import) and its buildings (UnitType 1) and floors (2).
CREATE TABLE LORRETORPreviousSanctionData (PrevSanctionID INTEGER PRIMARY KEY AUTOINCREMENT, ProposalID INTEGER DEFAULT 0, BuildingUseGroup TEXT DEFAULT '', ZoneName TEXT DEFAULT '',
    GrossPlotAreaMini DOUBLE DEFAULT 0, NetPlotArea DOUBLE DEFAULT 0, PermissibleFSI DOUBLE DEFAULT 0,
    PermissibleFloorArea DOUBLE DEFAULT 0, TDRArea DOUBLE DEFAULT 0, TotalPermissibleFloorArea DOUBLE DEFAULT 0,
    ProposedFloorArea DOUBLE DEFAULT 0, ExcessBalcony DOUBLE DEFAULT 0, ExistingFloorArea DOUBLE DEFAULT 0,
    ConsideredMinAreaOfPlot DOUBLE DEFAULT 0, TotalBuildUpArea DOUBLE DEFAULT 0, ResidentailFSIArea DOUBLE DEFAULT 0,
    CommercialFSIArea DOUBLE DEFAULT 0, IndustrialFSIArea DOUBLE DEFAULT 0, SpecialUseFSIArea DOUBLE DEFAULT 0,
    ConsumedFSI DOUBLE DEFAULT 0, RoadWidth DOUBLE DEFAULT 0, AveragePlotWidth DOUBLE DEFAULT 0,
    AveragePlotDepth DOUBLE DEFAULT 0, FrontageArea DOUBLE DEFAULT 0, OpenParking DOUBLE DEFAULT 0,
    SetbackArea DOUBLE DEFAULT 0, PermCoverage DOUBLE DEFAULT 0, ExistingCoverage DOUBLE DEFAULT 0,
    PlotSubUse TEXT DEFAULT '', PlotUseCode TEXT DEFAULT '', PlotSubUseCode TEXT DEFAULT '',
    TotalConstructedArea DOUBLE DEFAULT 0, LengthOfBuildWall DOUBLE DEFAULT 0, HeightOfBuildWall DOUBLE DEFAULT 0,
    CreatedOn DATETIME DEFAULT '1900-01-01', LastModified DATETIME DEFAULT '1900-01-01',
    CurrentActive INTEGER DEFAULT 0);

CREATE TABLE LORRETORSanctBuildingFloor (ID INTEGER PRIMARY KEY AUTOINCREMENT, PrevSanctionID INTEGER DEFAULT 0, UnitType INTEGER DEFAULT 1, ParentID INTEGER DEFAULT 0, PlinthId INTEGER DEFAULT 0,
    UnitNo INTEGER DEFAULT 0, UnitName TEXT DEFAULT '', FloorNo TEXT DEFAULT '', BuildingUse TEXT DEFAULT '',
    BuildingSubUse TEXT DEFAULT '', BuildingUseCode TEXT DEFAULT '', BuildingSubUseCode TEXT DEFAULT '',
    ProposedUse TEXT DEFAULT '', ExistingUse TEXT DEFAULT '', NameOfPWork TEXT DEFAULT '', NoOfPworks DOUBLE DEFAULT 0,
    Terrace DOUBLE DEFAULT 0, Staircase DOUBLE DEFAULT 0, Lift DOUBLE DEFAULT 0, Passage DOUBLE DEFAULT 0,
    Tenements DOUBLE DEFAULT 0, Coverage DOUBLE DEFAULT 0, BuildingHeight DOUBLE DEFAULT 0,
    ProposedResi DOUBLE DEFAULT 0, ProposedCommercial DOUBLE DEFAULT 0, ProposedIndustrial DOUBLE DEFAULT 0,
    ProposedSpecialUse DOUBLE DEFAULT 0, ProposedProfOffice DOUBLE DEFAULT 0, ExistingResi DOUBLE DEFAULT 0,
    ExistingCommercial DOUBLE DEFAULT 0, ExistingIndustrial DOUBLE DEFAULT 0, ExistingSpecialUse DOUBLE DEFAULT 0,
    ExistingProfOffice DOUBLE DEFAULT 0, BalconyResi DOUBLE DEFAULT 0, BalconyCommercial DOUBLE DEFAULT 0,
    BalconyIndustrial DOUBLE DEFAULT 0, BalconySpecialUse DOUBLE DEFAULT 0, MarginFrontSide DOUBLE DEFAULT 0,
    MarginRearSide DOUBLE DEFAULT 0, MarginSide1 DOUBLE DEFAULT 0, Marginside2 DOUBLE DEFAULT 0,
    CoveredParkingArea DOUBLE DEFAULT 0, WcNo DOUBLE DEFAULT 0, WC_NO_Existing DOUBLE DEFAULT 0,
    Proposed_Floors DOUBLE DEFAULT 0, Existing_Floors DOUBLE DEFAULT 0, ResiConstructArea DOUBLE DEFAULT 0,
    NonResiConstructArea DOUBLE DEFAULT 0, TotalPropArea DOUBLE DEFAULT 0, TotalCarpetArea DOUBLE DEFAULT 0,
    TotalBuildUpArea DOUBLE DEFAULT 0, TotalBalconyArea DOUBLE DEFAULT 0, TotalSlab DOUBLE DEFAULT 0,
    TotalStair DOUBLE DEFAULT 0, TotalLift DOUBLE DEFAULT 0, CreatedOn DATETIME DEFAULT '1900-01-01');
CREATE INDEX LORRETORSanctBuildingFloor_PrevSanctionID ON LORRETORSanctBuildingFloor (PrevSanctionID);

-- Certificates applied for under a file number (BCPNo); CertificateType 1 plinth.
CREATE TABLE LORRETORPlintCertificate (ID INTEGER PRIMARY KEY AUTOINCREMENT, ProposalID INTEGER, BCPNo TEXT DEFAULT '', CertificateType INTEGER DEFAULT 1,
    ApplicationType INTEGER DEFAULT 0);

-- Plot data of a proposal for the sanction fees, and the receiving TDR zone text.
CREATE TABLE LORRETORPlotDetails (ProposalID INTEGER PRIMARY KEY AUTOINCREMENT, ReadyRecValue DOUBLE DEFAULT 0, SizeofFootingforBasement DOUBLE DEFAULT 0,
    SizeofFootingforColumn DOUBLE DEFAULT 0);
CREATE TABLE TMCPlotDetails (ProposalID INTEGER PRIMARY KEY AUTOINCREMENT, Receiving_TDR_Zone TEXT DEFAULT '');

-- Number formats configured per kind of document number (seConfigBPAMS.clsDocNumber.enDocumentList).
CREATE TABLE clsDocNumberList (DocumentType INTEGER, NumberFormat TEXT DEFAULT '');
