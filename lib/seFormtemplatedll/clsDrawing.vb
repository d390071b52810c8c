Namespace seFormtemplatedll
    ''' <summary>A drawing of a form template. AddRemoveAttachments declares a variable of this type and calls nothing on it.</summary>
    Public Class clsDrawing
    End Class
End Namespace
