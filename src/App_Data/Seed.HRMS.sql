-- Master data of lib/HRMS (runs after Seed.sql): the seeded consultants (persons 1 to 5) and their registrations.
UPDATE Expert SET ClassID = 2, SubClassID = 0 WHERE ExpertID > 5;
UPDATE Expert SET ClassID = 5, SubClassID = CASE ExpertID WHEN 1 THEN 6 WHEN 2 THEN 7 WHEN 3 THEN 8 WHEN 4 THEN 9 ELSE 0 END,
    RegistrationNo = 'REG/' || ExpertID || '/2020', Qualification = CASE ExpertID WHEN 1 THEN 'B.Arch' WHEN 5 THEN 'Diploma' ELSE 'B.E. (Civil)' END
    WHERE ExpertID <= 5;
UPDATE Expert SET Email = lower(replace(Name, ' ', '.')) || '@example.org', Mobile = '90000000' || printf('%02d', ExpertID),
    Address = 'Office ' || ExpertID || '$Demo City', City = 'Demo City';
INSERT INTO Exp_ServiceDetails (ExpertID, DepartmentId, OfficeID) SELECT ExpertID, 0, OfficeID FROM Expert WHERE ExpertID <= 5;
UPDATE Exp_ServiceDetails SET RelievingDate = '2099-12-31';
