-- Master data of lib/seConfigBPAMS: the prefixes of the document numbers (clsDocNumber.enDocumentList)
INSERT INTO clsDocNumber (DocumentID, Prefix, NumberYear, LastNumber) VALUES
    (1, 'BP', 0, 0), (2, 'CH', 0, 0), (3, 'SCH', 0, 0), (4, 'BDC', 0, 0), (5, 'DEV', 0, 0),
    (6, 'RCPT', 0, 0), (7, 'DCR', 0, 0), (8, 'DP', 0, 0), (9, 'CC', 0, 0);
