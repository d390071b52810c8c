-- Affidavits and the architect discipline: a sanctioned demo proposal of the Demo Architect
-- (ExpertID 1), with a developer firm and a commencement certificate, so the quarterly affidavit
-- lists have a file (no page of this site sanctions a proposal).
INSERT INTO Expert (ExpertID, Name, DesignationID, DepartmentID, OfficeID, OrgId, PostID, RoleID, ClassID, SubClassID, Email, Mobile, City)
    VALUES (110, 'Demo Developer', 0, 0, 1, 1, 0, 0, 5, 0, 'demo.developer@example.org', '9000000110', 'Demo City');
INSERT INTO B_FirmDetails (FirmId, FirmName, PersonId) VALUES (10, 'Demo Developers Pvt Ltd', 110);
INSERT INTO Message (MsgId, State, MessageMode, MsgSrcClsId, MsgSrcId) VALUES (10, 3, 0, 5, 1);
INSERT INTO B_ProjectDetails (ProposalId, DocId, FileNo, TempNo, FolderPath, ProposalDate, ApplicantId, ApplicationType, CaseType,
    CaseDept, Category, ProjectType, LocationID, OwnerName, OwnerAddress, DeveloperName, ApprovedByID, ApprovedOn) VALUES
    (10, 10, 'BP/2025/0010', 'TMP/2025/0010', 'DMC\2025\FEB\TMP_2025_0010\NEW0', '2025-02-10 10:00:00', 1, 1, 1, 'BP', 1, 1, 2,
    'Demo Owner Two', '14 Demo Street, Demo City', '10', 10, '2025-06-10 00:00:00');
INSERT INTO ProposalAppendixA (ProposalID, DocID, ProposalStatus, ProposalType, PlotNo, CTSNo, TikaNo) VALUES
    (10, 10, '3', 'Residential', '14', 'CTS 45', 'S 12');
INSERT INTO CALRERASanctionDetails (ProposalID, CCNO, CCDate, CC_Pemit_Flag) VALUES (10, 'CC/2025/0010', '2025-06-10 00:00:00', 0);
