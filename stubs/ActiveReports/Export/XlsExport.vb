' Stand-in for DataDynamics.ActiveReports.Export.Xls.XlsExport (exports a report document to Excel):
' writes the document as one worksheet in the HTML form that Excel and other spreadsheet programs
' open as an .xls file.
Imports System.IO
Imports System.Text

Namespace DataDynamics.ActiveReports.Export.Xls
    Public Class XlsExport
        Private mbMultiSheet As Boolean
        Private meFileFormat As FileFormat = FileFormat.Xls97
        Private msMinColumnWidth As Single
        Private msMinRowHeight As Single
        Private mbUseCellMerging As Boolean
        Private mbAutoRowHeight As Boolean

        ' One sheet per page when set. The document is written as one page, so one sheet either way.
        Public Property MultiSheet() As Boolean
            Get
                Return mbMultiSheet
            End Get
            Set(ByVal value As Boolean)
                mbMultiSheet = value
            End Set
        End Property

        Public Property FileFormat() As FileFormat
            Get
                Return meFileFormat
            End Get
            Set(ByVal value As FileFormat)
                meFileFormat = value
            End Set
        End Property

        ' Inches.
        Public Property MinColumnWidth() As Single
            Get
                Return msMinColumnWidth
            End Get
            Set(ByVal value As Single)
                msMinColumnWidth = value
            End Set
        End Property

        ' Inches; rows keep this height unless AutoRowHeight lets them grow with their text.
        Public Property MinRowHeight() As Single
            Get
                Return msMinRowHeight
            End Get
            Set(ByVal value As Single)
                msMinRowHeight = value
            End Set
        End Property

        Public Property UseCellMerging() As Boolean
            Get
                Return mbUseCellMerging
            End Get
            Set(ByVal value As Boolean)
                mbUseCellMerging = value
            End Set
        End Property

        Public Property AutoRowHeight() As Boolean
            Get
                Return mbAutoRowHeight
            End Get
            Set(ByVal value As Boolean)
                mbAutoRowHeight = value
            End Set
        End Property

        ' Writes the workbook to stream (UTF-8) and leaves the stream open at its end.
        Public Sub Export(ByVal document As Global.DataDynamics.ActiveReports.Document.Document, ByVal stream As Stream)
            Dim rowHeight As Single = msMinRowHeight
            If mbAutoRowHeight Then rowHeight = 0
            Dim html As New StringBuilder
            html.Append("<html xmlns:o=""urn:schemas-microsoft-com:office:office"" xmlns:x=""urn:schemas-microsoft-com:office:excel"" xmlns=""http://www.w3.org/TR/REC-html40"">")
            html.Append("<head><meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"">")
            html.Append("<!--[if gte mso 9]><xml><x:ExcelWorkbook><x:ExcelWorksheets><x:ExcelWorksheet><x:Name>Sheet1</x:Name>")
            html.Append("<x:WorksheetOptions><x:DisplayGridlines/></x:WorksheetOptions></x:ExcelWorksheet></x:ExcelWorksheets></x:ExcelWorkbook></xml><![endif]-->")
            html.Append("</head><body>")
            html.Append(document.ToHtmlTable(mbUseCellMerging, msMinColumnWidth, rowHeight))
            html.Append("</body></html>")
            Dim bytes As Byte() = New UTF8Encoding(True).GetPreamble()
            stream.Write(bytes, 0, bytes.Length)
            bytes = Encoding.UTF8.GetBytes(html.ToString())
            stream.Write(bytes, 0, bytes.Length)
        End Sub
    End Class
End Namespace
