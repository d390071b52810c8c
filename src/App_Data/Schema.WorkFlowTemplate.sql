-- Workflow templates: which offices, zones and wards, application types and case titles
-- a flow applies to (-1: any), and its levels in order (LevelNo 1, 2, ...: the designation and post
-- that handle the file at that step of Message.CurrentSequence).
CREATE TABLE WorkFlowTemplate (ID INTEGER PRIMARY KEY AUTOINCREMENT, TemplateName TEXT DEFAULT '', WorkFlowType INTEGER DEFAULT 1,
    OfficeID INTEGER DEFAULT -1, ZoneID INTEGER DEFAULT -1, WardID INTEGER DEFAULT -1, ApplicationType INTEGER DEFAULT -1,
    Title INTEGER DEFAULT -1, IsActive INTEGER DEFAULT 1);
CREATE TABLE WorkFlowTemplateDetails (ID INTEGER PRIMARY KEY AUTOINCREMENT, TemplateID INTEGER, LevelNo INTEGER, DesignationID INTEGER,
    PostID INTEGER DEFAULT 0);
-- A stage of the DCR cell's scrutiny flow of a service: the post and person of a level, by drawing sub-status and office.
CREATE TABLE Mst_ScrutinyFlowTemplate (ID INTEGER PRIMARY KEY AUTOINCREMENT, ServiceID INTEGER, LevelID INTEGER, DwgSubStatus INTEGER DEFAULT -1,
    OfficeID INTEGER DEFAULT -1, PostId INTEGER, PersonId INTEGER);
