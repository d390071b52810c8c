Namespace RALNETEC.BPAMS
    ''' <summary>A general challan (the general challan pages create one but use no member of it).</summary>
    Public Class LORRETORChallan
    End Class
End Namespace
