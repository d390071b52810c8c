-- CSMsgFLow (lib/CSMsgFLow): messages (the dockets of proposals), their attachments and action items.

-- A message; MsgId is the proposal's DocId. State: clsMsgCommon.MsgState (0 ready, 1 in process,
-- 2 rejected, 3 approved/closed, 50 pending with the DCR cell); MessageMode: Message.enMessageMode;
-- MsgSrcClsId/MsgSrcId: its source (5 and an ExpertID for an architect); CurrentDesignationID: the
-- designation it is with; CurrentSequence: its step in the approval sequence; PrvMsgId: the message it revises.
CREATE TABLE Message (MsgId INTEGER PRIMARY KEY AUTOINCREMENT, State INTEGER DEFAULT 0, MessageMode INTEGER DEFAULT 0,
    MsgSrcClsId INTEGER DEFAULT 0, MsgSrcId INTEGER DEFAULT 0, CurrentDesignationID INTEGER DEFAULT 0,
    CurrentSequence INTEGER DEFAULT 0, LastAttachOrder INTEGER DEFAULT 0, IsCheckedOut INTEGER DEFAULT 0,
    PrvMsgId INTEGER DEFAULT 0);
-- The message as class VMsgDocument reads it (DocID is its MsgId); write to table Message.
CREATE VIEW VMsgDocument AS SELECT *, MsgId AS DocID FROM Message;

-- A file of a message. Attachment: path under the upload folder; AttachedBy: an ExpertID;
-- AttachOrder 0: taken off the list; VirtualPath: the folder it was copied to;
-- Resubmit: for a drawing replaced by a newer one, its resubmission number (0: current).
CREATE TABLE Attachment (AttachID INTEGER PRIMARY KEY AUTOINCREMENT, MsgId INTEGER, AttachedFileName TEXT DEFAULT '',
    Attachment TEXT DEFAULT '', AttachedBy INTEGER DEFAULT 0, AttachedOn DATETIME, Extension TEXT DEFAULT '',
    AttachOrder INTEGER DEFAULT 0, VirtualPath TEXT DEFAULT '', Resubmit INTEGER DEFAULT 0);
CREATE INDEX Attachment_MsgId ON Attachment (MsgId);

-- An action item, such as a site visit (ActionType 6, ClassID 6, SubClassID 1); LeafID is its ID.
-- ActionStatus: VMsgActionItem.Action_Status (1 pending, 2 postponed, 3 done).
CREATE TABLE VMsgActionItem (LeafID INTEGER PRIMARY KEY AUTOINCREMENT, ActionType INTEGER DEFAULT 0, ParentLeafID INTEGER DEFAULT 0,
    ClassID INTEGER DEFAULT 0, SubClassID INTEGER DEFAULT 0, AssignTo INTEGER DEFAULT 0, ActionByID INTEGER DEFAULT 0,
    Details TEXT DEFAULT '', CreationDate DATETIME, StartDate DATETIME DEFAULT '1900-01-01 00:00:00',
    EndDate DATETIME DEFAULT '1900-01-01 00:00:00', MsgSrcClsId INTEGER DEFAULT 0, MsgSrcId INTEGER DEFAULT 0,
    ActionStatus INTEGER DEFAULT 0);
