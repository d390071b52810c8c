-- Master data of lib/CoServer (runs after Seed.sql).
ALTER TABLE Organisation ADD COLUMN Address TEXT;
ALTER TABLE Organisation ADD COLUMN City TEXT;
ALTER TABLE Organisation ADD COLUMN Zip TEXT;
ALTER TABLE Organisation ADD COLUMN Mobile TEXT;
ALTER TABLE Organisation ADD COLUMN Fax TEXT;
ALTER TABLE Department ADD COLUMN DeptShortName TEXT;
UPDATE Organisation SET Address = 'Civic Centre$Main Road', City = 'Demo City' WHERE OrgID = 1;
UPDATE Department SET DeptShortName = CASE DeptId WHEN 1 THEN 'BP' WHEN 2 THEN 'TP' END;

-- SysCode of a designation: its short name; DC for the DCR cell (AttachFile_Grid looks it up)
UPDATE Designation SET SysCode = CASE DesignationID WHEN 16 THEN 'DC' ELSE ShortName END;

-- Offices 1 and 2 of Seed.sql, and two areas (wards) of zone office 2
UPDATE Location SET LocationType = 1, GroupType = 0 WHERE ID IN (1, 2);
INSERT INTO Location (ID, LocationName, LocationShortName, OfficeCode, ParentID, ParentLocationID, OrgID, LocationType, GroupType) VALUES
    (3, 'Ward 1', 'W1', 'W1', 2, 2, 1, 18, 2),
    (4, 'Ward 2', 'W2', 'W2', 2, 2, 1, 18, 2);

-- One post per seeded person (its PostID), in the person's office; officers' posts also serve every office and ward
INSERT INTO MstPost (ID, OrgID, OfficeID, DesignationID, PostName)
    SELECT E.PostID, E.OrgId, E.OfficeID, E.DesignationID, D.DesignationName FROM Expert E JOIN Designation D ON D.DesignationID = E.DesignationID;
INSERT INTO MstPostArea (PostID, LocationID)
    SELECT P.ID, L.ID FROM MstPost P, Location L WHERE P.DesignationID >= 6;
INSERT INTO Mst_PostDept (PostId, DeptId) SELECT PostID, DepartmentID FROM Expert WHERE DepartmentID > 0;

-- Public holidays
INSERT INTO VRecordHoliday (OrgID, HolidayDate, Description) VALUES
    (1, '2024-01-26', 'Republic Day'), (1, '2024-08-15', 'Independence Day'), (1, '2024-10-02', 'Gandhi Jayanti'),
    (1, '2025-01-26', 'Republic Day'), (1, '2025-08-15', 'Independence Day'), (1, '2025-10-02', 'Gandhi Jayanti'),
    (1, '2026-01-26', 'Republic Day'), (1, '2026-08-15', 'Independence Day'), (1, '2026-10-02', 'Gandhi Jayanti'),
    (1, '2027-01-26', 'Republic Day'), (1, '2027-08-15', 'Independence Day'), (1, '2027-10-02', 'Gandhi Jayanti');
