Namespace RALNETEC.BPAMS
    ''' <summary>Case types as one organisation's proposal details show them (CStr gives the stored number).</summary>
    Public Enum CaseTypes
        NewConstruction = 1
        Additional_Alteration = 2
        Renewal = 3
        Compounding = 4
        Demolition = 5
        Re_construction = 6
        Sub_division = 7
        Other = 8
    End Enum
End Namespace
