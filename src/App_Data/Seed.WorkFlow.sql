-- The proposal flow of every office: single window, zonal building clerk, building
-- inspector, executive engineer, commissioner.
INSERT INTO WorkFlowTemplate (ID, TemplateName, WorkFlowType) VALUES (1, 'Building permission', 1);
INSERT INTO WorkFlowTemplateDetails (TemplateID, LevelNo, DesignationID, PostID) VALUES
    (1, 1, 6, 6), (1, 2, 7, 7), (1, 3, 8, 8), (1, 4, 9, 9), (1, 5, 10, 10);
