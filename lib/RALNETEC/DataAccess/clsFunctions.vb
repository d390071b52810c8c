Imports System.IO
Imports System.Text.RegularExpressions

Namespace RALNETEC.DataAccess
    ''' <summary>Shared helpers of the pages: the error log and small lookups.</summary>
    Public Class clsFunctions

        ''' <summary>
        ''' Appends one entry to ErrorLog.txt in the data folder (BPAMS_DATA, else App_Data). Never
        ''' throws: a failure to write is dropped.
        ''' </summary>
        Public Shared Sub ErrorLog(ByVal dtDate As Date, ByVal sApplication As String, ByVal sClassName As String,
                                   ByVal sProcedure As String, ByVal sMessage As String)
            Try
                Dim sFile As String = Path.Combine(Db.DataFolder(), "ErrorLog.txt")
                SyncLock oLogLock
                    File.AppendAllText(sFile, "Date : " & dtDate.ToString("yyyy-MM-dd HH:mm:ss") & Environment.NewLine &
                                       "     Application : " & sApplication & Environment.NewLine &
                                       "     ClassName : " & sClassName & Environment.NewLine &
                                       "     Procedure : " & sProcedure & Environment.NewLine &
                                       "     Error Message : " & sMessage & Environment.NewLine)
                End SyncLock
            Catch ex As Exception
            End Try
        End Sub

        Private Shared ReadOnly oLogLock As New Object

        ''' <summary>
        ''' The values of one column of a table for the rows that match a condition, joined by ",";
        ''' "" when none. The condition is the caller's SQL (its text values go through GetQuote);
        ''' the column and table names must be plain identifiers.
        ''' </summary>
        Public Shared Function GetList(ByVal sColumn As String, ByVal sTable As String, ByVal sWhere As String) As String
            If Not Regex.IsMatch(If(sColumn, ""), "^\w+$") OrElse Not Regex.IsMatch(If(sTable, ""), "^\w+$") Then
                Throw New ArgumentException("Column and table must be plain names.")
            End If
            Dim sSql As String = "SELECT " & sColumn & " FROM " & sTable
            If Not String.IsNullOrEmpty(Trim(sWhere)) Then sSql &= " WHERE " & sWhere
            Dim oValues As New List(Of String)
            For Each dr As DataRow In Db.Table(sSql).Rows
                If Not IsDBNull(dr(0)) Then oValues.Add(dr(0).ToString())
            Next
            Return String.Join(",", oValues)
        End Function

        ''' <summary>A text value ready to sit between single quotes in SQL: quotes doubled; quoted as well when bAddQuotes.</summary>
        Public Shared Function GetQuote(ByVal sValue As String, ByVal bAddQuotes As Boolean) As String
            Dim sQuoted As String = If(sValue, "").Replace("'", "''")
            If bAddQuotes Then Return "'" & sQuoted & "'"
            Return sQuoted
        End Function
    End Class

    ''' <summary>Small SQL helpers of the library's data classes.</summary>
    Friend Module SqlText
        ''' <summary>
        ''' An ORDER BY list from a caller's sort text such as "R$LOPT.OptLevel,Loc.LocationName" or
        ''' "P.Name": each part's last name is kept when it is a plain identifier among sAllowed
        ''' (case-insensitive); sDefault when none is kept. Adds DESC to each part when not bAsc.
        ''' </summary>
        Friend Function OrderBy(ByVal sSort As Object, ByVal bAsc As Object, ByVal sDefault As String, ByVal ParamArray sAllowed() As String) As String
            Dim oKept As New List(Of String)
            For Each sPart As String In Convert.ToString(sSort).Split(","c)
                Dim sName As String = Trim(sPart)
                Dim sDirection As String = ""
                Dim oWords() As String = sName.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If oWords.Length = 2 AndAlso (oWords(1).ToUpperInvariant() = "DESC" OrElse oWords(1).ToUpperInvariant() = "ASC") Then
                    sName = oWords(0)
                    sDirection = " " & oWords(1).ToUpperInvariant()
                End If
                If sName.Contains(".") Then sName = sName.Substring(sName.LastIndexOf("."c) + 1)
                If Regex.IsMatch(sName, "^\w+$") Then
                    For Each sColumn In sAllowed
                        If String.Equals(sColumn, sName, StringComparison.OrdinalIgnoreCase) Then oKept.Add(sColumn & sDirection)
                    Next
                End If
            Next
            If oKept.Count = 0 Then oKept.Add(sDefault)
            Dim bDescending As Boolean = False
            Dim bAscending As Boolean
            If bAsc IsNot Nothing AndAlso Not IsDBNull(bAsc) AndAlso Boolean.TryParse(Convert.ToString(bAsc), bAscending) Then
                bDescending = Not bAscending
            End If
            If bDescending Then
                For i As Integer = 0 To oKept.Count - 1
                    If Not oKept(i).EndsWith(" ASC") AndAlso Not oKept(i).EndsWith(" DESC") Then oKept(i) &= " DESC"
                Next
            End If
            Return " ORDER BY " & String.Join(", ", oKept)
        End Function

        ''' <summary>True when a filter value is given: not Nothing, not DBNull, not "" and not a negative number.</summary>
        Friend Function Given(ByVal oValue As Object) As Boolean
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return False
            If TypeOf oValue Is [Enum] Then Return Convert.ToInt64(oValue) >= 0
            Dim sValue As String = Trim(Convert.ToString(oValue))
            If sValue = "" Then Return False
            Dim dValue As Double
            If Double.TryParse(sValue, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, dValue) AndAlso dValue < 0 Then Return False
            Return True
        End Function

        ''' <summary>The number in a filter value: an enum's number, else Val of its text (0 for none).</summary>
        Friend Function Num(ByVal oValue As Object) As Double
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return 0
            If TypeOf oValue Is [Enum] Then Return Convert.ToDouble(Convert.ToInt64(oValue))
            If TypeOf oValue Is Boolean Then Return If(CBool(oValue), 1, 0)
            Return Val(Convert.ToString(oValue))
        End Function

        ''' <summary>The numbers of a comma list such as "12,15," (blank and non-numeric items skipped).</summary>
        Friend Function NumberList(ByVal oList As Object) As List(Of Long)
            Dim oNumbers As New List(Of Long)
            If oList Is Nothing OrElse IsDBNull(oList) Then Return oNumbers
            For Each sItem As String In Convert.ToString(oList).Split(","c)
                Dim lValue As Long
                If Long.TryParse(Trim(sItem), lValue) Then oNumbers.Add(lValue)
            Next
            Return oNumbers
        End Function

        ''' <summary>
        ''' Adds "AND sColumn IN (@pN, ...)" to sSql for the numbers of a comma list, with the values
        ''' appended to oValues; adds nothing for an empty list.
        ''' </summary>
        Friend Sub AddInFilter(ByRef sSql As String, ByVal oValues As List(Of Object), ByVal sColumn As String, ByVal oNumbers As List(Of Long))
            If oNumbers.Count = 0 Then Return
            Dim oNames As New List(Of String)
            For Each lValue In oNumbers
                oNames.Add("@p" & oValues.Count)
                oValues.Add(lValue)
            Next
            sSql &= " AND " & sColumn & " IN (" & String.Join(", ", oNames) & ")"
        End Sub

        ''' <summary>Adds "AND sCondition" to sSql, where the condition's one value is written @v; the value is appended to oValues.</summary>
        Friend Sub AddFilter(ByRef sSql As String, ByVal oValues As List(Of Object), ByVal sCondition As String, ByVal oValue As Object)
            sSql &= " AND " & sCondition.Replace("@v", "@p" & oValues.Count)
            oValues.Add(oValue)
        End Sub

        ''' <summary>A date as "yyyy-MM-dd" for comparing with date(column); Nothing when the value is not a date.</summary>
        Friend Function SqlDate(ByVal oValue As Object) As String
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return Nothing
            If TypeOf oValue Is Date Then Return CDate(oValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
            Dim sValue As String = Trim(Convert.ToString(oValue))
            If sValue = "" OrElse Not IsDate(sValue) Then Return Nothing
            Return CDate(sValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>A date and time as "yyyy-MM-dd HH:mm:ss" for storing; Nothing for none.</summary>
        Friend Function SqlDateTime(ByVal oValue As Object) As String
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return Nothing
            If TypeOf oValue Is Date Then
                If CDate(oValue) = Date.MinValue Then Return Nothing
                Return CDate(oValue).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            End If
            Dim sValue As String = Trim(Convert.ToString(oValue))
            If sValue = "" OrElse Not IsDate(sValue) Then Return Nothing
            Return CDate(sValue).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>A DataSet holding one table.</summary>
        Friend Function AsDataSet(ByVal dt As DataTable) As DataSet
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function
    End Module
End Namespace
