-- Master data of the RALNETEC.BPAMS BP_*/clsOrgEnumConfig classes: the organisation's enumeration lists (case types,
-- building and unit types, consultant types...), land uses and sub-uses, case-return types, site-visit checklists,
-- banks, colonies and their plots. Organisation 1 (DMC), offices 1 and 2 (Location) are seeded in Seed.sql.

-- Case types (clsEnums.enCaseType); ShortDesc names a proposal's folder. CaseType.Site_Visit_Only is the description of 12.
INSERT INTO clsOrgEnumConfig (OrgID, EnumType, MemberValue, Description, ShortDesc, SortID) VALUES
    (1, 'enCaseType', 1, 'New Construction', 'NEW', 1),
    (1, 'enCaseType', 2, 'Additional Construction', 'ADD', 2),
    (1, 'enCaseType', 3, 'Substantial Additional Construction', 'SAC', 3),
    (1, 'enCaseType', 4, 'Partial Occupancy Certificate', 'POC', 4),
    (1, 'enCaseType', 5, 'Occupancy Certificate', 'OCC', 5),
    (1, 'enCaseType', 6, 'Developer', 'DEV', 6),
    (1, 'enCaseType', 7, 'Retention Period', 'RET', 7),
    (1, 'enCaseType', 8, 'Reclamation', 'REC', 8),
    (1, 'enCaseType', 9, 'Composition', 'CMP', 9),
    (1, 'enCaseType', 10, 'Housing', 'HSG', 10),
    (1, 'enCaseType', 11, 'Name Change', 'NCH', 11),
    (1, 'enCaseType', 12, 'Site Visit Only', 'SVO', 12),
    (1, 'enBuildingType', 1, 'Lowrise', 'LR', 1),
    (1, 'enBuildingType', 2, 'Highrise', 'HR', 2),
    (1, 'enBuildingStructure', 1, 'RCC Frame', 'RCC', 1),
    (1, 'enBuildingStructure', 2, 'Load Bearing', 'LB', 2),
    (1, 'enPlotStructure', 1, 'Highrise', 'HR', 1),
    (1, 'enPlotStructure', 2, 'Lowrise', 'LR', 2),
    (1, 'enApplicationType', 1, 'Building Permission', 'BP', 1),
    (1, 'enLocationInGeneralDetail', 1, 'Urban', 'U', 1),
    (1, 'enLocationInGeneralDetail', 2, 'Sub-Urban', 'SU', 2),
    (1, 'FlatTypeEnum', 1, 'Flat', 'FLAT', 1),
    (1, 'FlatTypeEnum', 2, 'Shop', 'SHOP', 2),
    (1, 'FlatTypeEnum', 3, 'Office', 'OFFICE', 3),
    (1, 'FlatTypeEnum', 4, 'Godown', 'GODOWN', 4),
    (1, 'FlatTypeEnum', 5, 'Professional Office', 'PROF_OFFICE', 5),
    (1, 'FlatTypeEnum', 6, 'Others', 'OTHERS', 6),
    (1, 'enConsultantType', 6, 'Architect', 'ARCH', 1),
    (1, 'enConsultantType', 7, 'Licence Engineer', 'LE', 2),
    (1, 'enConsultantType', 8, 'Structural Engineer', 'SE', 3),
    (1, 'enConsultantType', 9, 'Supervisor', 'SUP', 4),
    (1, 'enConsultantType', 10, 'Senior Town Planner', 'STP', 5),
    (1, 'enConsultantType', 11, 'Junior Town Planner', 'JTP', 6),
    (1, 'enConsultantType', 12, 'Town Planner', 'TP', 7),
    (1, 'enConsultantType', 13, 'Landscape Architect', 'LA', 8),
    (1, 'enConsultantType', 14, 'Urban Designer', 'UD', 9),
    (1, 'enConsultantType', 15, 'Developer', 'DEV', 10),
    (1, 'enConsultantType', 16, 'Firm', 'FIRM', 11);

-- Land (building) uses, UseType 1; clsEnums.enBuildingUse.Utility is 5 and clsOrgEnumConfig.enLandUse the first four.
INSERT INTO BP_Misc (ID, UseType, ParentID, Code, Description, ShortName, SortID) VALUES
    (1, 1, 0, 'RES', 'Residential', 'RES', 1),
    (2, 1, 0, 'COM', 'Commercial', 'COM', 2),
    (3, 1, 0, 'IND', 'Industrial', 'IND', 3),
    (4, 1, 0, 'INS', 'Institutional', 'INS', 4),
    (5, 1, 0, 'UTL', 'Utility', 'UTL', 5);
-- Sub-uses, UseType 2, under their use (ParentID).
INSERT INTO BP_Misc (ID, UseType, ParentID, Code, Description, ShortName, SortID) VALUES
    (101, 2, 1, 'RES_SFD', 'Single Family Dwelling', 'SFD', 1),
    (102, 2, 1, 'RES_APT', 'Apartment / Group Housing', 'APT', 2),
    (103, 2, 1, 'RES_ROW', 'Row Housing', 'ROW', 3),
    (111, 2, 2, 'COM_SHP', 'Shops', 'SHP', 1),
    (112, 2, 2, 'COM_OFF', 'Offices', 'OFF', 2),
    (113, 2, 2, 'COM_HTL', 'Hotel / Lodge', 'HTL', 3),
    (121, 2, 3, 'IND_SML', 'Small Scale Industry', 'SSI', 1),
    (122, 2, 3, 'IND_WRH', 'Warehouse / Godown', 'WRH', 2),
    (131, 2, 4, 'INS_EDU', 'Educational', 'EDU', 1),
    (132, 2, 4, 'INS_HSP', 'Hospital', 'HSP', 2),
    (141, 2, 5, 'UTL_ESS', 'Electric Sub-station', 'ESS', 1),
    (142, 2, 5, 'UTL_WTR', 'Water Works', 'WTR', 2),
    (143, 2, 5, 'UTL_TEL', 'Telecommunication', 'TEL', 3);
-- Case-return types, UseType 3 (Code 1: back to the previous level).
INSERT INTO BP_Misc (ID, UseType, ParentID, Code, Description, ShortName, SortID) VALUES
    (201, 3, 0, '1', 'Return to Previous Level', 'PREV', 1),
    (202, 3, 0, '2', 'Return to Applicant', 'APPL', 2);

-- Site-visit checklists: MainType 1; Type 1 building permission, 100 plinth, 200 occupancy, 50 habitable.
-- mstDataType: 1 text, 2 list ("|A|B"), 3 two choices ("Yes#No"), 4 date, 5 land use.
INSERT INTO BP_SiteVisitMaster (CheckListId, MainType, Type, ParentId, Description, mstDataType, mstOptionValue, SortID) VALUES
    (1, 1, 1, 0, 'Is the plot boundary demarcated on site?', 3, 'Yes#No', 1),
    (2, 1, 1, 0, 'Surrounding of the plot :', 1, '', 2),
    (3, 1, 1, 0, 'Land use of the plot as seen on site', 5, '', 3),
    (4, 1, 1, 0, 'Are there any trees on site?', 3, 'Yes#No', 4),
    (5, 1, 1, 4, 'No. of trees on site', 1, '', 5),
    (6, 1, 1, 0, 'Width of the access road (m)', 1, '', 6),
    (7, 1, 1, 0, 'Has any construction started on site?', 3, 'Yes#No', 7),
    (8, 1, 1, 7, 'Details of the construction found', 1, '', 8),
    (9, 1, 1, 0, 'Date of the site visit', 4, '', 9),
    (21, 1, 100, 0, 'Is the plinth built as per the sanctioned plan?', 3, 'Yes#No', 1),
    (22, 1, 100, 0, 'Are the marginal open spaces kept as sanctioned?', 3, 'Yes#No', 2),
    (23, 1, 100, 0, 'Remarks on the plinth', 1, '', 3),
    (24, 1, 100, 0, 'Date of the site visit', 4, '', 4),
    (41, 1, 200, 0, 'Is the building built as per the sanctioned plan?', 3, 'Yes#No', 1),
    (42, 1, 200, 0, 'Are the fire safety measures provided?', 3, 'Yes#No', 2),
    (43, 1, 200, 0, 'Is rain water harvesting provided?', 3, 'Yes#No', 3),
    (44, 1, 200, 0, 'Remarks on the building', 1, '', 4),
    (45, 1, 200, 0, 'Date of the site visit', 4, '', 5),
    (61, 1, 50, 0, 'Is the building fit for habitation?', 3, 'Yes#No', 1),
    (62, 1, 50, 0, 'Are water supply and drainage connected?', 3, 'Yes#No', 2),
    (63, 1, 50, 0, 'Remarks', 1, '', 3);

INSERT INTO BPMST_BankMaster (Bank_Id, Bank_Name) VALUES
    (1, 'State Bank of India'), (2, 'Bank of Baroda'), (3, 'Punjab National Bank'), (4, 'HDFC Bank'), (5, 'ICICI Bank');

-- Colonies of the zone office (ward 2): BP_ColonyMaster.enColonyType 1 Mindoor, 2 regular, 3 PMC; IsLegalType 1 legal.
INSERT INTO BP_ColonyMaster (ColonyID, ColonyName, ColonyType, WardID, OfficeCode, IsLegalType, FlowType) VALUES
    (1, 'Shivaji Nagar', 2, 2, 'Z1', 1, 1),
    (2, 'Ganesh Colony', 1, 2, 'Z1', 2, 0),
    (3, 'Municipal Layout', 3, 2, 'Z1', 1, 1);
INSERT INTO BP_ColonyPlots (PlotID, ColonyID, PlotName, VerifiedFlag, LandUse) VALUES
    (1, 1, 'Plot 1', 1, 1), (2, 1, 'Plot 2', 1, 1), (3, 1, 'Plot 3', 0, 2),
    (4, 2, 'Plot 1', 1, 1), (5, 2, 'Plot 2', 0, 1),
    (6, 3, 'Plot 1', 1, 4);
