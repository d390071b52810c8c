Imports System.Text.RegularExpressions

Namespace CSWorkFlow
    ''' <summary>
    ''' Small helpers of the message and workflow classes (CSMsgFLow, CSWorkFlow): the pages pass
    ''' ids as numbers, strings or DataRow values, and lists as "1,2,3".
    ''' </summary>
    Friend Module FlowData
        ''' <summary>The date the tables keep for "not set".</summary>
        Friend ReadOnly NoDate As New Date(1900, 1, 1)

        ''' <summary>A number from whatever the page passed (Nothing, DBNull and "" give 0).</summary>
        Friend Function Num(ByVal oValue As Object) As Long
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return 0
            If TypeOf oValue Is String Then Return CLng(Val(oValue))
            Return CLng(oValue)
        End Function

        ''' <summary>A date from a row value, 1 Jan 1900 when it is empty.</summary>
        Friend Function DateOf(ByVal oValue As Object) As Date
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return NoDate
            If TypeOf oValue Is Date Then Return CDate(oValue)
            Dim dValue As Date
            If Date.TryParse(CStr(oValue), dValue) Then Return dValue
            Return NoDate
        End Function

        ''' <summary>
        ''' A list of whole numbers such as "1,2,3" as it may stand in an IN (...) clause, or ""
        ''' when the text is empty, "-1" or anything other than such a list.
        ''' </summary>
        Friend Function IdList(ByVal oValue As Object) As String
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return ""
            Dim sList As String = Replace(CStr(oValue), " ", "")
            If sList = "" OrElse sList = "-1" Then Return ""
            If Not Regex.IsMatch(sList, "^-?\d+(,-?\d+)*$") Then Return ""
            Return sList
        End Function

        ''' <summary>" ORDER BY column[, column...] ASC|DESC" for a caller's column list (each name checked), else the default.</summary>
        Friend Function OrderBy(ByVal sColumns As String, ByVal bDescending As Boolean, ByVal sDefault As String) As String
            Dim oNames As New List(Of String)
            For Each sPart As String In Split(If(sColumns, ""), ",")
                Dim sName As String = Trim(sPart)
                If sName.Contains(".") Then sName = sName.Substring(sName.LastIndexOf(".") + 1)
                If sName <> "" AndAlso Regex.IsMatch(sName, "^\w+$") Then oNames.Add(sName)
            Next
            If oNames.Count = 0 Then oNames.Add(sDefault)
            Dim sDirection As String = If(bDescending, " DESC", " ASC")
            Return " ORDER BY " & String.Join(sDirection & ", ", oNames.ToArray()) & sDirection
        End Function

        ''' <summary>The table in a DataSet, as the callers read .Tables(0).</summary>
        Friend Function AsDataSet(ByVal dt As DataTable) As DataSet
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function

        ''' <summary>"2days 3hrs 5min", the way the flow pages write a time span ("0min" when it is shorter).</summary>
        Friend Function SpanText(ByVal tsSpan As TimeSpan) As String
            Dim sText As String = ""
            If tsSpan.Days > 0 Then sText = CStr(tsSpan.Days) & "days "
            If tsSpan.Hours > 0 Then sText &= CStr(tsSpan.Hours) & "hrs "
            If tsSpan.Minutes > 0 Then sText &= CStr(tsSpan.Minutes) & "min "
            If sText = "" Then sText = "0min"
            Return sText.Trim()
        End Function
    End Module
End Namespace
