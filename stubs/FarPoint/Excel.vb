' Stand-in for FarPoint Spread for ASP.NET: FarPoint.Excel.ExcelSaveFlags, the options of
' FpSpread.SaveExcel.
Namespace FarPoint.Excel

    ''' <summary>Options of FpSpread.SaveExcel, combined with Or.</summary>
    <Flags()> Public Enum ExcelSaveFlags
        ''' <summary>Write the column header texts as the first row.</summary>
        SaveCustomColumnHeaders = 2
        ''' <summary>Leave out hidden rows.</summary>
        SaveAsFiltered = 4
    End Enum

End Namespace
