-- Proposal listing and search.

-- The public (citizen) search list of Common.asmx LoadCitizenSearch: one row per approved proposal
-- (its message in state 3), with its drawing status, owner, architect, colony (village), survey
-- number or sector, plot and land use, and its folder under the upload folder.
CREATE VIEW VW_Senioritylist AS
SELECT p.ProposalId AS ProposalID, m.State AS State, COALESCE(s.DwgSubStatus, 0) AS DwgSubStatus,
    COALESCE(p.FileNo, '') AS FileNo, COALESCE(p.OwnerName, '') AS OwnerName, COALESCE(e.Name, '') AS ArchitectName,
    COALESCE(c.ColonyName, '') AS Village, COALESCE(a.GutNo, '') AS SurveyNo, COALESCE(a.Sector, '') AS Sector,
    COALESCE(pl.PlotName, '') AS PlotName, COALESCE(pl.LandUse, 0) AS LandUse, COALESCE(p.FolderPath, '') AS FolderPath,
    p.ProposalDate AS MsgCreateDt
FROM B_ProjectDetails p JOIN Message m ON m.MsgId = p.DocId
    LEFT JOIN BP_Proposal_Status s ON s.ProposalID = p.ProposalId
    LEFT JOIN Expert e ON e.ExpertID = p.ApplicantId
    LEFT JOIN ProposalAppendixA a ON a.ProposalID = p.ProposalId
    LEFT JOIN B_Colony_Plots pl ON pl.PlotID = (SELECT MIN(x.PlotID) FROM B_Colony_Plots x WHERE x.ProposalId = p.ProposalId)
    LEFT JOIN BP_ColonyMaster c ON c.ColonyID = pl.ColonyID
WHERE m.State = 3;
