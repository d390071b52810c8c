-- AutoDCR and the DCR cell.
-- DCR-cell offices an operator registers under (DCR_Person_Security, FillBpMiscCbo UseType 4).
INSERT INTO BP_Misc (ID, UseType, ParentID, Code, Description, ShortName, SortID) VALUES
    (401, 4, 0, 'DCRHO', 'DCR Cell, Head Office', 'DCRHO', 1),
    (402, 4, 0, 'DCRZ1', 'DCR Cell, Zone 1', 'DCRZ1', 2);
