-- Master data the jobs need. Every seeded login's password is Bpams@123 (stored as its SHA-256).
INSERT INTO Organisation VALUES (1, 'Demo Municipal Corporation', 'DMC');
INSERT INTO Location (ID, LocationName, LocationShortName, OfficeCode, ParentID, ParentLocationID, OrgID) VALUES
    (1, 'Head Office', 'HO', 'HO', 0, 0, 1),
    (2, 'Zone 1 Office', 'Z1', 'Z1', 1, 1, 1);
INSERT INTO Department VALUES (1, 'Building Permission', 1), (2, 'Town Planning', 1);

-- Designation IDs are the ones ConfigParameters.xml names (ArchitectID, DCRCellID, ...); each has a role of the same ID.
INSERT INTO Designation (DesignationID, DesignationName, ShortName, OrgID) VALUES
    (1, 'Architect', 'ARCH', 1), (2, 'Licence Engineer', 'LE', 1), (3, 'Structural Engineer', 'SE', 1),
    (4, 'Supervisor', 'SUP', 1), (5, 'Draftsman', 'DM', 1), (6, 'Single Window Clerk', 'SW', 1),
    (7, 'Zonal Building Clerk', 'ZBC', 1), (8, 'Building Inspector', 'BI', 1), (9, 'Executive Engineer', 'EE', 1),
    (10, 'Commissioner', 'COMM', 1), (11, 'Additional Commissioner', 'ACOMM', 1), (12, 'Committee', 'COMMITTEE', 1),
    (13, 'Building Officer', 'BO', 1), (14, 'City Engineer', 'CE', 1), (15, 'Outward Clerk', 'OUT', 1),
    (16, 'DCR Cell', 'DCR', 1), (17, 'Assistant Director Town Planning', 'ADTP', 1), (18, 'Assistant Engineer', 'AE', 1);
INSERT INTO Role (RoleID, RoleName) SELECT DesignationID, DesignationName FROM Designation;
INSERT INTO Role (RoleID, RoleName) VALUES (19, 'Contractor');
INSERT INTO Console (RoleID, ConsoleID, ConsoleName, IsActive, ConsoleUrl, AccessID)
    SELECT RoleID, 1, RoleName, 1, CASE RoleID WHEN 1 THEN 'ArchitectMainStatus.aspx' WHEN 16 THEN 'ListProposal.aspx?mode=2&DrawingState=1' ELSE 'ListProposal.aspx?mode=2' END, 1 FROM Role;

-- One person and login per designation (login name: the designation's short name in lower case)
INSERT INTO Expert (ExpertID, Name, DesignationID, DepartmentID, OfficeID, OrgId, PostID, RoleID)
    SELECT DesignationID, 'Demo ' || DesignationName, DesignationID, CASE WHEN DesignationID <= 5 THEN 0 ELSE 1 END,
        CASE WHEN DesignationID <= 5 THEN 1 ELSE 2 END, 1, DesignationID, DesignationID FROM Designation;
INSERT INTO Exp_ServiceDetails (ExpertID, DepartmentId, OfficeID) SELECT ExpertID, DepartmentID, OfficeID FROM Expert WHERE DepartmentID > 0;
INSERT INTO Logins (LoginName, Password, ModuleID, PersonID, PersonType, OrgID)
    SELECT lower(ShortName), '7ceed1d982b36e30b66183d00d9b4b993627e7d685e6a450f9149964248e20bb', 1, DesignationID, 1, 1 FROM Designation;
INSERT INTO PersonContractor VALUES (1, 'Demo Contractor', 19, 1, 1);
INSERT INTO Logins (LoginName, Password, ModuleID, PersonID, PersonType, OrgID) VALUES ('contractor', '7ceed1d982b36e30b66183d00d9b4b993627e7d685e6a450f9149964248e20bb', 1, 1, 2, 1);
INSERT INTO Logins (LoginName, Password, ModuleID, PersonID, PersonType, OrgID) VALUES ('admin', '7ceed1d982b36e30b66183d00d9b4b993627e7d685e6a450f9149964248e20bb', 2, NULL, NULL, 1);
