-- Table of lib/RALNETEC/Notification: the queue of SMS and e-mails, and the site's messages.
-- Mode: clsNotification.enModeType (1 SMS, 2 e-mail, 3 site message); Status 1 active, 0 queued / inactive
CREATE TABLE clsNotification (ID INTEGER PRIMARY KEY AUTOINCREMENT, Mode INTEGER, Subject TEXT, Body TEXT, Target TEXT, TargetID INTEGER, TargetClsID INTEGER,
    MailFrom TEXT, AttachPath TEXT, Code TEXT, Status INTEGER, ProposalId INTEGER, CreatedOn DATETIME, ModifiedOn DATETIME);
