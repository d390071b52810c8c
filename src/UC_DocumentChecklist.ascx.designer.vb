Partial Public Class UC_DocumentChecklist
End Class
