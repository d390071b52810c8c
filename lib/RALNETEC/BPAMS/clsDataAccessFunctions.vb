Imports RALNETEC.DataAccess
Imports System.Text.RegularExpressions

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' Runs SQL that a page builds itself through the one database, and holds the small checks the
    ''' data classes of this folder share (ORDER BY lists, ID lists, tables of other classes).
    ''' </summary>
    Public Class clsDataAccessFunctions

        ''' <summary>
        ''' The rows of the caller's SQL as a DataSet (one table, named sTableName when given).
        ''' oParams, when an array, supplies the values of @p0, @p1, ... in order. sConnName names
        ''' the connection string; every name points at the one database.
        ''' </summary>
        Public Shared Function GetData(ByVal sSql As String, Optional ByVal sTableName As String = "",
                                       Optional ByVal oParams As Object = Nothing,
                                       Optional ByVal sConnName As String = "DataSource") As DataSet
            Dim oValues() As Object = {}
            If TypeOf oParams Is Array Then
                Dim oList As New List(Of Object)
                For Each o As Object In CType(oParams, Array)
                    oList.Add(o)
                Next
                oValues = oList.ToArray()
            End If
            Dim dt As DataTable = Db.Table(sSql, oValues)
            If Not String.IsNullOrEmpty(sTableName) Then dt.TableName = sTableName
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function

        ''' <summary>
        ''' A caller's ORDER BY list ("NTDM.DocumentID, SortID") when every item is a (qualified)
        ''' identifier, else sDefault. iSortOrder: 2 (SortOrder.Descending) sorts descending.
        ''' </summary>
        Friend Shared Function OrderBy(ByVal sList As String, ByVal sDefault As String, Optional ByVal iSortOrder As Integer = 1) As String
            Dim sItems As New List(Of String)
            For Each sItem As String In Split(If(sList, ""), ",")
                sItem = Trim(sItem)
                If sItem = "" Then Continue For
                If Not Regex.IsMatch(sItem, "^(\w+\.)?\w+$") Then Return " ORDER BY " & sDefault
                sItems.Add(sItem & If(iSortOrder = 2, " DESC", ""))
            Next
            If sItems.Count = 0 Then Return " ORDER BY " & sDefault
            Return " ORDER BY " & String.Join(", ", sItems.ToArray())
        End Function

        ''' <summary>The numbers of a comma-separated list ("0,1"), for an IN (...) clause; "-1" when none.</summary>
        Friend Shared Function IdList(ByVal sList As Object) As String
            Dim sIds As New List(Of String)
            For Each sItem As String In Split(If(sList Is Nothing OrElse IsDBNull(sList), "", sList.ToString), ",")
                sItem = Trim(sItem)
                If Regex.IsMatch(sItem, "^-?\d+$") Then sIds.Add(sItem)
            Next
            If sIds.Count = 0 Then Return "-1"
            Return String.Join(",", sIds.ToArray())
        End Function

        ''' <summary>True when the database has that table (tables of other classes are made by their own schema files).</summary>
        Friend Shared Function TableExists(ByVal sTable As String) As Boolean
            Return CLng(Db.Scalar("SELECT COUNT(*) FROM sqlite_master WHERE type IN ('table','view') AND name = @p0 COLLATE NOCASE", sTable)) > 0
        End Function

        ''' <summary>The column names of a table, upper-cased ({} when it does not exist).</summary>
        Friend Shared Function Columns(ByVal sTable As String) As List(Of String)
            Dim oCols As New List(Of String)
            If Not Regex.IsMatch(sTable, "^\w+$") OrElse Not TableExists(sTable) Then Return oCols
            For Each dr As DataRow In Db.Table("PRAGMA table_info(" & sTable & ")").Rows
                oCols.Add(dr("name").ToString.ToUpperInvariant())
            Next
            Return oCols
        End Function

        ''' <summary>
        ''' Copies the columns of a row into the same-named (any letter case) writable properties
        ''' of an object; empty and unconvertible values are left alone.
        ''' </summary>
        Friend Shared Sub FillAnyCase(ByVal oTarget As Object, ByVal dr As DataRow)
            For Each oCol As DataColumn In dr.Table.Columns
                SetProperty(oTarget, oCol.ColumnName, dr(oCol))
            Next
        End Sub

        ''' <summary>Sets one property (name in any letter case) from a value; True when it was set.</summary>
        Friend Shared Function SetProperty(ByVal oTarget As Object, ByVal sName As String, ByVal oValue As Object) As Boolean
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return False
            Dim oProp = oTarget.GetType().GetProperty(sName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
            If oProp Is Nothing OrElse Not oProp.CanWrite Then Return False
            Try
                Dim tType As Type = oProp.PropertyType
                If tType.IsEnum Then
                    oProp.SetValue(oTarget, [Enum].ToObject(tType, CInt(Val(oValue.ToString))), Nothing)
                ElseIf tType Is GetType(Date) Then
                    oProp.SetValue(oTarget, CDate(oValue), Nothing)
                ElseIf tType Is GetType(String) Then
                    oProp.SetValue(oTarget, oValue.ToString, Nothing)
                ElseIf tType Is GetType(Boolean) Then
                    oProp.SetValue(oTarget, CBool(oValue), Nothing)
                Else
                    If oValue.ToString = "" Then Return False
                    oProp.SetValue(oTarget, Convert.ChangeType(oValue, tType), Nothing)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes the listed properties of an object as a row of its table: an UPDATE of the row
        ''' whose sKey column equals the key property when that row exists, else an INSERT.
        ''' Returns the key (the new row id after an INSERT with a zero key).
        ''' </summary>
        Friend Shared Function SaveRow(ByVal oSource As Object, ByVal sTable As String, ByVal sKey As String, ByVal sColumns() As String) As Long
            Dim tType As Type = oSource.GetType()
            Dim oKey As Object = tType.GetProperty(sKey).GetValue(oSource, Nothing)
            Dim lKey As Long = CLng(Val(If(oKey, 0).ToString))
            Dim oValues As New List(Of Object)
            For Each sCol As String In sColumns
                Dim oValue As Object = tType.GetProperty(sCol).GetValue(oSource, Nothing)
                If TypeOf oValue Is [Enum] Then oValue = CInt(oValue)
                oValues.Add(oValue)
            Next
            If lKey > 0 AndAlso CLng(Db.Scalar("SELECT COUNT(*) FROM " & sTable & " WHERE " & sKey & " = @p0", lKey)) > 0 Then
                Dim sSets As New List(Of String)
                For i As Integer = 0 To sColumns.Length - 1
                    sSets.Add(sColumns(i) & " = @p" & i)
                Next
                oValues.Add(lKey)
                Db.Execute("UPDATE " & sTable & " SET " & String.Join(", ", sSets.ToArray()) & " WHERE " & sKey & " = @p" & sColumns.Length, oValues.ToArray())
                Return lKey
            End If
            Dim sCols As New List(Of String)(sColumns)
            Dim sParams As New List(Of String)
            For i As Integer = 0 To sColumns.Length - 1
                sParams.Add("@p" & i)
            Next
            If lKey > 0 Then
                sCols.Add(sKey)
                sParams.Add("@p" & sColumns.Length)
                oValues.Add(lKey)
            End If
            Dim lNew As Long = Db.Insert("INSERT INTO " & sTable & " (" & String.Join(", ", sCols.ToArray()) & ") VALUES (" & String.Join(", ", sParams.ToArray()) & ")", oValues.ToArray())
            Return If(lKey > 0, lKey, lNew)
        End Function
    End Class
End Namespace
