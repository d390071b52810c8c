' Stand-in for DataDynamics.ActiveReports.Document.Document (the output of a report run): its printed
' content, line by line, each line the texts of its cells from left to right. The web viewer shows it
' and the exports write it out.
Imports System.Text
Imports System.Web

Namespace DataDynamics.ActiveReports.Document
    Public Class Document
        Friend ReadOnly Lines As New List(Of String())

        ' The widest line's cell count.
        Friend Function ColumnCount() As Integer
            Dim n As Integer = 0
            For Each line As String() In Lines
                If line.Length > n Then n = line.Length
            Next
            Return n
        End Function

        ' The content as an HTML table. A line shorter than the widest one has its last cell spread
        ' over the missing columns when mergeCells is set, and is padded with empty cells otherwise.
        ' A positive rowHeight (inches) fixes each row's height.
        Friend Function ToHtmlTable(ByVal mergeCells As Boolean, ByVal columnWidth As Single, ByVal rowHeight As Single) As String
            Dim columns As Integer = ColumnCount()
            Dim html As New StringBuilder
            html.Append("<table border=""1"" cellspacing=""0"">")
            For i As Integer = 1 To columns
                html.Append("<col")
                If columnWidth > 0 Then html.Append(" style=""width:" & Str(columnWidth).Trim() & "in""")
                html.Append(">")
            Next
            For Each line As String() In Lines
                html.Append("<tr")
                If rowHeight > 0 Then html.Append(" style=""height:" & Str(rowHeight).Trim() & "in""")
                html.Append(">")
                For c As Integer = 0 To line.Length - 1
                    html.Append("<td")
                    If mergeCells AndAlso c = line.Length - 1 AndAlso line.Length < columns Then
                        html.Append(" colspan=""" & (columns - c) & """")
                    End If
                    html.Append(">" & HttpUtility.HtmlEncode(line(c)) & "</td>")
                Next
                If Not mergeCells Then
                    For c As Integer = line.Length To columns - 1
                        html.Append("<td></td>")
                    Next
                End If
                html.Append("</tr>")
            Next
            html.Append("</table>")
            Return html.ToString()
        End Function
    End Class
End Namespace
