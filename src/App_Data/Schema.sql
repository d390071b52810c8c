-- Tables of the libraries (lib/), made when the database file does not exist yet.

-- Organisation, offices, designations, roles and their consoles
CREATE TABLE Organisation (OrgID INTEGER PRIMARY KEY AUTOINCREMENT, OrgNm TEXT, OrgShortNm TEXT);
CREATE TABLE Location (ID INTEGER PRIMARY KEY AUTOINCREMENT, LocationName TEXT, LocationShortName TEXT, OfficeCode TEXT, ParentID INTEGER DEFAULT 0, ParentLocationID INTEGER DEFAULT 0, OrgID INTEGER);
CREATE TABLE Designation (DesignationID INTEGER PRIMARY KEY AUTOINCREMENT, DesignationName TEXT, ShortName TEXT, OrgID INTEGER);
CREATE TABLE Department (DeptId INTEGER PRIMARY KEY AUTOINCREMENT, DeptName TEXT, OrgID INTEGER);
CREATE TABLE Role (RoleID INTEGER PRIMARY KEY AUTOINCREMENT, RoleName TEXT);
CREATE TABLE Console (RoleID INTEGER, ConsoleID INTEGER, ConsoleName TEXT, Description TEXT, MenuID INTEGER, ParentID INTEGER,
    SortOrder INTEGER, IsDefault INTEGER, IsActive INTEGER DEFAULT 1, ImagePath TEXT, ConsoleUrl TEXT, Target TEXT, Width INTEGER,
    Height INTEGER, Tooltip TEXT, AccessID INTEGER, PRIMARY KEY (RoleID, ConsoleID));

-- People and their logins
CREATE TABLE Expert (ExpertID INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, DesignationID INTEGER, DepartmentID INTEGER, OfficeID INTEGER,
    OrgId INTEGER, PostID INTEGER, RoleID INTEGER);
CREATE TABLE Exp_ServiceDetails (ServiceID INTEGER PRIMARY KEY AUTOINCREMENT, ExpertID INTEGER, DepartmentId INTEGER, OfficeID INTEGER);
CREATE TABLE PersonContractor (ContractorID INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, RoleID INTEGER, OfficeID INTEGER, OrgId INTEGER);
-- ModuleID: CoServer.clsEnums.enModule; PersonType: 1 expert, 2 contractor (CoServer.Role.Contractor); Password: SHA-256 hex
CREATE TABLE Logins (LoginID INTEGER PRIMARY KEY AUTOINCREMENT, LoginName TEXT UNIQUE, Password TEXT, ModuleID INTEGER, PersonID INTEGER,
    PersonType INTEGER, OrgID INTEGER, IsActive INTEGER DEFAULT 1);
CREATE TABLE UserSessionInfo (ID INTEGER PRIMARY KEY AUTOINCREMENT, SessionId TEXT, UserId TEXT, UserClassId TEXT, DesignationId TEXT,
    OfficeId TEXT, OrgId TEXT, OrgShortName TEXT, LoginTime DATETIME);
