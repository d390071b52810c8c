' Stand-in for DataDynamics.ActiveReports.Export.Xls.FileFormat (the Excel version an export targets).
Namespace DataDynamics.ActiveReports.Export.Xls
    Public Enum FileFormat
        Xls97 = 1
    End Enum
End Namespace
