-- Tables of lib/seConfigBPAMS.
-- Running document numbers: one row per seConfigBPAMS.clsDocNumber.enDocumentList value
CREATE TABLE clsDocNumber (DocumentID INTEGER PRIMARY KEY, Prefix TEXT, NumberYear INTEGER, LastNumber INTEGER DEFAULT 0);
-- Targets of workflow steps (ResponderActive 1 active, 4 closed)
CREATE TABLE VRecordFlowTarget (ID INTEGER PRIMARY KEY, RecId INTEGER, FlowId INTEGER, TargetClsId INTEGER, TargetSubClsId INTEGER, TargetId INTEGER,
    TargetPostId INTEGER, TargetType INTEGER, ReceivedDate DATETIME, SentDate DATETIME, MachineDetailsID INTEGER, Remarks TEXT,
    ResponderActive INTEGER, ScrutinyStatus INTEGER);
-- Master lists of the combo fillers in fnCommon
CREATE TABLE ObjectCategory (CategoryID INTEGER PRIMARY KEY, OrgID INTEGER, CategoryName TEXT, CategoryLevel INTEGER);
CREATE TABLE Person_FamilyDetails (PersonFamilyId INTEGER PRIMARY KEY, OrgID INTEGER, PersonId INTEGER, MemberName TEXT, NomineeType TEXT);
CREATE TABLE VRBudgetBudgetType (BudgetHeadID INTEGER PRIMARY KEY, OrgID INTEGER, BudgetHeadName TEXT, BudgetHeadNumber TEXT, ParentID INTEGER, BudgetType INTEGER);
CREATE TABLE VRecordCadre (CadreID INTEGER PRIMARY KEY, OrgID INTEGER, CadreName TEXT, Status INTEGER);
CREATE TABLE VRecordDepartmentExam (DeptExamID INTEGER PRIMARY KEY, OrgID INTEGER, DeptExamName TEXT);
CREATE TABLE VRecordGPFSeries (GPFSeriesId INTEGER PRIMARY KEY, OrgID INTEGER, GPFSeriesName TEXT, status INTEGER);
CREATE TABLE VRecordLeave (LeaveID INTEGER PRIMARY KEY, OrgID INTEGER, LeaveName TEXT);
CREATE TABLE VRecordMisc (MiscID INTEGER PRIMARY KEY, OrgID INTEGER, MiscName TEXT, ParentID INTEGER, MiscType INTEGER);
CREATE TABLE VRecordPayCommission (PayCommissionID INTEGER PRIMARY KEY, OrgID INTEGER, PayCommissionName TEXT, EffectiveDate DATETIME, status INTEGER);
CREATE TABLE VRecordQualification (QualificationID INTEGER PRIMARY KEY, OrgID INTEGER, QualificationType TEXT);
CREATE TABLE VRecordReligion (ReligionID INTEGER PRIMARY KEY, OrgID INTEGER, ReligionName TEXT, ParentID INTEGER, Status INTEGER);
