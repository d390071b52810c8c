-- Master data of lib/RALNETEC/BPAMS/ (ProposalAppendixA & co.): master conditions and the document checklist.

-- Master conditions of category 1 (building permission) and 2 (occupancy): sub-category headings
-- (ParentID 0; CategorySubType 1 General, 2 EC, 5 Additional/Other) and their conditions.
INSERT INTO MSTConditions (ConditionID, CategoryType, CategorySubType, Description, ParentID, CONDITIONS_SR_No) VALUES
    (1, 1, 1, 'General Conditions', 0, 1),
    (2, 1, 1, 'The construction shall be carried out strictly as per the approved plans.', 1, 1),
    (3, 1, 1, 'The building shall not be occupied before the occupancy certificate is obtained.', 1, 2),
    (4, 1, 1, 'Rain water harvesting shall be provided as per the building rules.', 1, 3),
    (5, 1, 2, 'Environmental Clearance', 0, 2),
    (6, 1, 2, 'Environmental clearance shall be obtained before the work starts.', 5, 1),
    (7, 1, 5, 'Additional/Other', 0, 3),
    (8, 2, 1, 'General Conditions', 0, 1),
    (9, 2, 1, 'The fire NOC shall be produced before the building is occupied.', 8, 1);

-- Checklist documents for every case type and department (DocumentType 1 mandatory, 2 optional,
-- 3 additional, 4 NOC, 5 affidavit).
INSERT INTO NT_DocumentMaster (DocumentID, DocumentName, OtherLang_Name, DocumentType, DocumentGroupID, SortID, CaseType, DeptID, ObjectionRequire) VALUES
    (1, 'Ownership document (sale deed / property card)', '', 1, 1, 1, '', 0, 1),
    (2, 'Site plan', '', 1, 1, 2, '', 0, 1),
    (3, 'Identity proof of the owner', '', 1, 1, 3, '', 0, 0),
    (4, 'Structural stability certificate', '', 2, 1, 4, '', 0, 0),
    (5, 'Other supporting document', '', 3, 1, 5, '', 0, 0),
    (6, 'Fire NOC', '', 4, 1, 6, '', 0, 0),
    (7, 'Affidavit of the owner', '', 5, 1, 7, '', 0, 0);
