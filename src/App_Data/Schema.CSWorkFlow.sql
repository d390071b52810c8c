-- CSWorkFlow (lib/CSWorkFlow): the flows of messages and records, their targets, and the
-- attachments of records.

-- One step of a message's flow: sender (MsgFlowSrcClsId, MsgFlowSrcId an ExpertID, MsgFlowSrcPostId),
-- received (InwardDate) and sent on (OutwardDate, 1900-01-01 until then), FlowStatus: VFlow.Flow_Status
-- (0 new, 1 under review, 2 on hold, 3 approved, 4 rejected, 5 pending, 11 returned ...),
-- FlowGroup: the submission, FlowType: 0 normal, 1 DCR cell; LanguageType: 1 English, 2 Hindi, 3 both;
-- LeafID: the action item (VMsgActionItem) the flow was created with, 0 for none.
CREATE TABLE VMsgFlow (FlowId INTEGER PRIMARY KEY AUTOINCREMENT, MsgId INTEGER, ActionType INTEGER DEFAULT 0, FlowGroup INTEGER DEFAULT 1,
    FlowStatus INTEGER DEFAULT 0, FlowType INTEGER DEFAULT 0, InwardDate DATETIME,
    OutwardDate DATETIME DEFAULT '1900-01-01 00:00:00', InwardNo TEXT DEFAULT '', LanguageType INTEGER DEFAULT 1,
    MsgFlowSrcClsId INTEGER DEFAULT 0, MsgFlowSrcId INTEGER DEFAULT 0, MsgFlowSrcPostId INTEGER DEFAULT 0,
    NextPostId INTEGER DEFAULT 0, Remarks TEXT DEFAULT ' ', TargetDesignationID INTEGER DEFAULT 0, LeafID INTEGER DEFAULT 0);
CREATE INDEX VMsgFlow_MsgId ON VMsgFlow (MsgId);

-- A target of a message's flow step: TargetId an ExpertID, TargetPostId its post, TargetType 1 approval / 2 copy,
-- ResponderActive: VMsgFlowTarget.ResponderStatus (0 inactive, 1 active, 2 seen, 3 response pending, 4 closed).
CREATE TABLE VMsgFlowTarget (ID INTEGER PRIMARY KEY AUTOINCREMENT, FlowId INTEGER, TargetClsId INTEGER DEFAULT 0, TargetId INTEGER DEFAULT 0,
    TargetPostId INTEGER DEFAULT 0, TargetType INTEGER DEFAULT 1, ResponderActive INTEGER DEFAULT 1);
CREATE INDEX VMsgFlowTarget_FlowId ON VMsgFlowTarget (FlowId);

-- One step of a record's flow (DCR cell, events on a message RecId); the codes as in VMsgFlow.
CREATE TABLE VRecordFlow (FlowId INTEGER PRIMARY KEY AUTOINCREMENT, RecId INTEGER, ActionType INTEGER DEFAULT 0, FlowOrder INTEGER DEFAULT 0,
    FlowGroup INTEGER DEFAULT 0, FlowSequenceNo INTEGER DEFAULT 0, FlowStatus INTEGER DEFAULT 0, FlowType INTEGER DEFAULT 0,
    InwardDate DATETIME, OutwardDate DATETIME DEFAULT '1900-01-01 00:00:00', LanguageType INTEGER DEFAULT 1,
    MsgFlowSrcClsId INTEGER DEFAULT 0, MsgFlowSrcId INTEGER DEFAULT 0, MsgFlowSrcPostId INTEGER DEFAULT 0,
    PrevFlowId INTEGER DEFAULT 0, Remarks TEXT DEFAULT ' ', TargetDesignationID INTEGER DEFAULT 0);
CREATE INDEX VRecordFlow_RecId ON VRecordFlow (RecId);

-- Its targets are in table VRecordFlowTarget, which belongs to seConfigBPAMS.VRecordFlowTarget (not made here).

-- A file attached to a record: ReferenceId of type RecordType / RecordSubType (4/1 site-visit photos,
-- 5/1-4 N/S/E/W site photographs, 6/1 structural and 6/2 fire drawings of a message, 2/1 note-sheet
-- remarks, 9 challans), FlowId a further key, ProposalId the proposal, VersionID a condition version.
CREATE TABLE Record_Attachments (AttachID INTEGER PRIMARY KEY AUTOINCREMENT, ReferenceId INTEGER DEFAULT 0, RecordType INTEGER DEFAULT 0,
    RecordSubType INTEGER DEFAULT 0, FlowId INTEGER DEFAULT 0, ProposalId INTEGER DEFAULT 0, VersionID INTEGER DEFAULT 0,
    AttachedFileName TEXT DEFAULT '', Attachment TEXT DEFAULT '', AttachedBy TEXT DEFAULT '', AttachedOn DATETIME,
    Extension TEXT DEFAULT '', AttachmentSize INTEGER DEFAULT 0, Remarks TEXT DEFAULT '', Latitude TEXT DEFAULT '',
    Longitude TEXT DEFAULT '', VirtualPath TEXT DEFAULT '');
CREATE INDEX Record_Attachments_Reference ON Record_Attachments (ReferenceId, RecordType);
