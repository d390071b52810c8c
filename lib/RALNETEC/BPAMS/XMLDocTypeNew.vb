Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' Where a Data.xml handed to StoreDataXML.GetAllDataXML came from: 1 (what the other callers
    ''' pass) the file AutoDCR wrote; added_by_designer a file the architect uploaded.
    ''' </summary>
    Public Enum XMLDocTypeNew
        added_by_designer = 2
    End Enum
End Namespace
