-- Master data of the proposal data classes (lib/RALNETEC/BPAMS/B_*.vb).

-- Budget (fee) heads a challan can charge. BudgetType BP: heads of a proposal's demand note;
-- DCRGEN: the DCR cell's general challans (printing charges = head 6, service tax = head 7).
INSERT INTO B_MstBudgetHeads (ID, Description, BudgetCode, BudgetType, ParentId, AltText, iscalculated, SortID, Rate, BudgetHeadFormula) VALUES
    (1, 'Scrutiny Fee', 'BP-001', 'BP', 0, 'Scrutiny fee on the proposed built-up area', 1, 1, 10, ''),
    (2, 'Development Charges', 'BP-002', 'BP', 0, 'Development charges on the plot area', 1, 2, 50, ''),
    (3, 'Building Permit Fee', 'BP-003', 'BP', 0, '', 0, 3, 0, ''),
    (4, 'Labour Welfare Cess', 'BP-004', 'BP', 0, '', 0, 4, 0, ''),
    (5, 'Security Deposit', 'BP-005', 'BP', 0, '', 0, 5, 0, ''),
    (6, 'Printing Charges', 'DCR-001', 'DCRGEN', 0, 'Charges for printing the drawing sheets', 0, 6, 100, ''),
    (7, 'Service Tax', 'DCR-002', 'DCRGEN', 0, '', 0, 7, 0, ''),
    (8, 'DCR Scrutiny Fee', 'DCR-003', 'DCRGEN', 0, '', 0, 8, 0, '');

-- A demo proposal of the Demo Architect (ExpertID 1) in office 1, so the view, building,
-- challan and site-visit pages have a file to open (no page of this site creates proposals).
-- Its message is DocId 1 (ProposalId = DocId); its plot and site address go with it.
INSERT INTO B_ProjectDetails (ProposalId, DocId, ParentProposalId, FileNo, TempNo, FormNo, FolderPath, ProposalDate, ApplicantId,
    ApplicationType, CaseType, CaseTrack, CaseDept, Category, ProjectType, RevisionNo, NoofSubmission, CreatedOfficeId, LocationID,
    Title, OwnerName, OwnerAddress, Address1, City, OwnerPincode, DependentName, Owner_ContactNo, Owner_EmailId, LandlineNumber,
    DeveloperName, Developer_LicenceNo, Self_Selluse, ApprovedByID, ApprovedOn) VALUES
    (1, 1, 0, '', 'TMP/2024/0001', '', 'DMC\2024\JAN\TMP_2024_0001\NEW0', '2024-01-15 10:00:00', 1, 1, 1, 0, 'BP', 1, 1, 0, 0, 1, 1, '',
    'Demo Owner', '12 Demo Street, Demo City', '12 Demo Street, Demo City', 'Demo City', '400001', 'Demo Parent', '9000000001',
    'owner@example.com', '0', '', '', 1, 0, '1900-01-01 00:00:00');
INSERT INTO B_Colony_Plots (PlotID, ProposalId, ColonyID, PlotName, PlotArea, PlotStatus, LandUse, LandSubUse, LocationType, AreaZone,
    RoadWidth, TotalBuiltupArea, ReadyRecValue, North, North_Value, South, South_Value, East, East_Value, West, West_Value,
    Aerodrometype, Aero_Distance) VALUES
    (1, 1, 1, 'Plot 7', 500, 0, 1, 1, 1, 'Residential', 12, 450, 25000, 'Road', '12 m', 'Plot', 'Plot 8', 'Plot', 'Plot 6', 'Open space', '-', 0, 0);
INSERT INTO B_SiteInformation (ProposalId, Field1, Field2, Field3) VALUES (1, 'Sector 4', 'Colony 1', 'Survey 123');
