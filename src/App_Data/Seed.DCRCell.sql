-- AutoDCR and the DCR cell.
-- DCR-cell offices an operator registers under (DCR_Person_Security, FillBpMiscCbo UseType 4).
INSERT INTO BP_Misc (ID, UseType, ParentID, Code, Description, ShortName, SortID) VALUES
    (401, 4, 0, 'DCRHO', 'DCR Cell, Head Office', 'DCRHO', 1),
    (402, 4, 0, 'DCRZ1', 'DCR Cell, Zone 1', 'DCRZ1', 2);
-- The DCR cell's scrutiny flow (ChangeStatusCommon.SendToLevel): service the DCR cell's role (16), level the case-return
-- type "Return to Previous Level" (BP_Misc 201); at Scrutiny Done (4) and Printing Pending (7) the file goes on to the
-- DCR cell's post and person (16), staged at the head office (HeadOfficeID 1).
INSERT INTO Mst_ScrutinyFlowTemplate (ServiceID, LevelID, DwgSubStatus, OfficeID, PostId, PersonId) VALUES
    (16, 201, 4, 1, 16, 16),
    (16, 201, 7, 1, 16, 16);
