-- Tables of lib/HRMS (runs after Schema.sql). Columns HRMS.Expert adds to Schema.sql's Expert:
-- ClassID 2 officer, 5 consultant (VCommon.ClassType.Expert); SubClassID a consultant's HRMS.Person.PersonType;
-- Status set by BlockUser (4 blocked, 2 revoked)
ALTER TABLE Expert ADD COLUMN ClassID INTEGER DEFAULT 2;
ALTER TABLE Expert ADD COLUMN SubClassID INTEGER DEFAULT 0;
ALTER TABLE Expert ADD COLUMN Email TEXT;
ALTER TABLE Expert ADD COLUMN Mobile TEXT;
ALTER TABLE Expert ADD COLUMN Phone TEXT;
ALTER TABLE Expert ADD COLUMN Fax TEXT;
ALTER TABLE Expert ADD COLUMN Address TEXT;
ALTER TABLE Expert ADD COLUMN City TEXT;
ALTER TABLE Expert ADD COLUMN State TEXT;
ALTER TABLE Expert ADD COLUMN Zip TEXT;
ALTER TABLE Expert ADD COLUMN Initials TEXT;
ALTER TABLE Expert ADD COLUMN Qualification TEXT;
ALTER TABLE Expert ADD COLUMN RegistrationNo TEXT;
ALTER TABLE Expert ADD COLUMN Status INTEGER DEFAULT 1;
-- End of a consultant's registration with the corporation
ALTER TABLE Exp_ServiceDetails ADD COLUMN RelievingDate DATETIME;

CREATE TABLE Person_LoginDetails (ID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, PersonID INTEGER, LoginName TEXT, IPaddress TEXT, LoginDate DATETIME);
CREATE TABLE Advocate (PersonID INTEGER PRIMARY KEY AUTOINCREMENT, OrgID INTEGER, Name TEXT, Address TEXT, City TEXT, Mobile TEXT, Phone TEXT, Email TEXT, CourtNameId INTEGER);
CREATE TABLE CourtName (CourtNameId INTEGER PRIMARY KEY AUTOINCREMENT, CourtName TEXT, CourtType TEXT);
