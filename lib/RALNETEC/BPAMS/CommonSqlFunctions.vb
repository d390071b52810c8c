Imports RALNETEC.DataAccess
Imports System.Text.RegularExpressions

Namespace RALNETEC.BPAMS
    ''' <summary>Reads a table or view the caller names.</summary>
    Public Class CommonSqlFunctions

        ''' <summary>
        ''' The rows of table/view sTable (a plain name) where column sColumn equals sValue; when
        ''' sColumn is not a column name (the "1", "1" of the callers), every row. sOrderBy is a list of
        ''' column names. The table belongs to a DataSet (callers read .DataSet).
        ''' </summary>
        Public Function GetCommonSql(ByVal sColumn As String, ByVal sValue As String, ByVal sTable As String, Optional ByVal sOrderBy As String = "",
                                     Optional ByVal sConnName As String = "DataSource") As DataTable
            If Not Regex.IsMatch(If(sTable, ""), "^\w+$") Then Throw New ArgumentException("Invalid table name.")
            Dim sSql As String = "SELECT * FROM " & sTable
            If Regex.IsMatch(If(sColumn, ""), "^[A-Za-z_]\w*$") Then sSql &= " WHERE " & sColumn & " = @p0"
            If Trim(If(sOrderBy, "")) <> "" Then sSql &= clsDataAccessFunctions.OrderBy(sOrderBy, "1")
            Dim dt As DataTable = Db.Table(sSql, sValue)
            dt.TableName = sTable
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return dt
        End Function
    End Class
End Namespace
