Namespace seCommon
    ''' <summary>Formatting helpers shared with the maker's other programs.</summary>
    Public Class fnCommon

        ''' <summary>A date as day/month/year without leading zeros (5/3/2024); "" when the value is not a date after 1900.</summary>
        Public Shared Function convertdate(ByVal oDate As Object) As String
            If oDate Is Nothing OrElse IsDBNull(oDate) Then Return ""
            If Not TypeOf oDate Is Date AndAlso Not IsDate(oDate) Then Return ""
            Dim dtDate As Date = CDate(oDate)
            If dtDate.Year <= 1900 Then Return ""
            Return dtDate.Day & "/" & dtDate.Month & "/" & dtDate.Year
        End Function

        ''' <summary>
        ''' Sets a FarPoint spread's height to fit its rows: default row height times the rows, plus
        ''' the column header height times its rows, plus 2, plus piExtraHeight (5 when 0); 30 px
        ''' when the sizes cannot be read.
        ''' </summary>
        Public Shared Sub setExactSpreadHeight(ByVal oSpread As Object, Optional ByVal piExtraHeight As Integer = 0)
            Dim uHeight As System.Web.UI.WebControls.Unit
            Try
                Dim dRowHeight As Double = CDbl(oSpread.Rows.Default.Height)
                Dim iRows As Integer = CInt(oSpread.Rows.Count)
                Dim dHeaderHeight As Double = CDbl(oSpread.ColumnHeader.Height)
                Dim iHeaderRows As Integer = CInt(oSpread.ColumnHeader.Rows.Count)
                uHeight = System.Web.UI.WebControls.Unit.Pixel(CInt(dRowHeight * iRows + dHeaderHeight * iHeaderRows + 2 + If(piExtraHeight <> 0, piExtraHeight, 5)))
            Catch ex As Exception
                uHeight = System.Web.UI.WebControls.Unit.Pixel(30)
            End Try
            oSpread.Height = uHeight
        End Sub
    End Class
End Namespace
