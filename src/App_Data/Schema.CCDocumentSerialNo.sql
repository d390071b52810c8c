-- Running serial numbers of the CC documents (ProposalAppendixA.getCCDocumentSerialNo): one row per document type and department.
CREATE TABLE CCDocumentSerialNo (DocKey TEXT PRIMARY KEY, NumberYear INTEGER, LastNumber INTEGER DEFAULT 0);
