-- Tables of lib/seConfigBPAMS.
-- Running document numbers: one row per seConfigBPAMS.clsDocNumber.enDocumentList value
CREATE TABLE clsDocNumber (DocumentID INTEGER PRIMARY KEY AUTOINCREMENT, Prefix TEXT, NumberYear INTEGER, LastNumber INTEGER DEFAULT 0);
-- Targets of workflow steps (ResponderActive 1 active, 4 closed)
CREATE TABLE VRecordFlowTarget (ID INTEGER PRIMARY KEY AUTOINCREMENT, RecId INTEGER, FlowId INTEGER, TargetClsId INTEGER, TargetSubClsId INTEGER, TargetId INTEGER,
    TargetPostId INTEGER, TargetType INTEGER, ReceivedDate DATETIME, SentDate DATETIME, MachineDetailsID INTEGER, Remarks TEXT,
    ResponderActive INTEGER, ScrutinyStatus INTEGER);
-- Master lists of the combo fillers in fnCommon
CREATE TABLE ObjectCategory (CategoryID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, CategoryName TEXT, CategoryLevel INTEGER);
CREATE TABLE Person_FamilyDetails (PersonFamilyId INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, PersonId INTEGER, MemberName TEXT, NomineeType TEXT);
CREATE TABLE VRBudgetBudgetType (BudgetHeadID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, BudgetHeadName TEXT, BudgetHeadNumber TEXT, ParentID INTEGER, BudgetType INTEGER);
CREATE TABLE VRecordCadre (CadreID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, CadreName TEXT, Status INTEGER);
CREATE TABLE VRecordDepartmentExam (DeptExamID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, DeptExamName TEXT);
CREATE TABLE VRecordGPFSeries (GPFSeriesId INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, GPFSeriesName TEXT, status INTEGER);
CREATE TABLE VRecordLeave (LeaveID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, LeaveName TEXT);
CREATE TABLE VRecordMisc (MiscID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, MiscName TEXT, ParentID INTEGER, MiscType INTEGER);
CREATE TABLE VRecordPayCommission (PayCommissionID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, PayCommissionName TEXT, EffectiveDate DATETIME, status INTEGER);
CREATE TABLE VRecordQualification (QualificationID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, QualificationType TEXT);
CREATE TABLE VRecordReligion (ReligionID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, ReligionName TEXT, ParentID INTEGER, Status INTEGER);
