-- Master data of the proposal creation pages: a checklist document asked only of revised proposals (case type 2).
INSERT INTO NT_DocumentMaster (DocumentID, DocumentName, OtherLang_Name, DocumentType, DocumentGroupID, SortID, CaseType, DeptID, ObjectionRequire) VALUES
    (601, 'Earlier sanctioned plan', '', 1, 1, 601, '2', 0, 0);
