-- Tables of lib/CoServer (runs after Schema.sql). Columns the CoServer classes add to Schema.sql's tables:
ALTER TABLE Designation ADD COLUMN SysCode TEXT;
-- Location: LocationType (1 office, 18 area ...) and GroupType (CoServer.VRecordLocation.GROUP_TYPE: 0 none, 2 AREA, 3 E)
ALTER TABLE Location ADD COLUMN LocationType INTEGER DEFAULT 0;
ALTER TABLE Location ADD COLUMN GroupType INTEGER DEFAULT 0;
-- (Organisation and Department get their new columns in Seed.CoServer.sql, after Seed.sql's inserts without column lists.)

-- Posts; the holder of a post is the Expert whose PostID is the post's ID
CREATE TABLE MstPost (ID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, OfficeID INTEGER, DesignationID INTEGER, PostName TEXT);
-- The locations (offices, areas) a post serves besides its own office
CREATE TABLE MstPostArea (ID INTEGER PRIMARY KEY AUTOINCREMENT, PostID INTEGER, LocationID INTEGER);
-- The departments of a post (read by fnCommon's own SQL)
CREATE TABLE Mst_PostDept (PostId INTEGER, DeptId INTEGER);
CREATE TABLE VRecordHoliday (HolidayID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, HolidayDate DATETIME, Description TEXT);
CREATE TABLE VRecordScale (ScaleID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, StartBasic TEXT, Increment1 TEXT, Basic1 TEXT, Increment2 TEXT, Basic2 TEXT,
    Increment3 TEXT, Basic3 TEXT, Increment4 TEXT, Basic4 TEXT, EndBasic TEXT);
CREATE TABLE VRConstituencyConstituencyType (ConstituencyTypeID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, ConstituencyName TEXT);
CREATE TABLE VRConstituencyConstituencyMember (MemberID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, ConstituencyTypeID INTEGER, MemberName TEXT);
