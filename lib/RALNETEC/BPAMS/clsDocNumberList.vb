Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The number formats configured for a kind of document number (seConfigBPAMS.clsDocNumber.enDocumentList).</summary>
    Public Class clsDocNumberList
        Private ReadOnly oFormats As New List(Of String)

        ''' <summary>How many formats GetDocNumberList found.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return oFormats.Count
            End Get
        End Property

        ''' <summary>Loads the formats of that document kind (table clsDocNumberList: DocumentType, NumberFormat).</summary>
        Public Sub GetDocNumberList(ByVal iDocumentType As Integer)
            oFormats.Clear()
            For Each dr As DataRow In Db.Table("SELECT NumberFormat FROM clsDocNumberList WHERE DocumentType = @p0", iDocumentType).Rows
                oFormats.Add(If(IsDBNull(dr(0)), "", dr(0).ToString))
            Next
        End Sub
    End Class
End Namespace
