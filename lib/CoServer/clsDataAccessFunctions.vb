Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>Runs the pages' own queries.</summary>
    Public Class clsDataAccessFunctions
        ''' <summary>
        ''' The rows of a query as a DataSet of one table (named sTableName when given). oValues,
        ''' when an array, gives the query's @p0, @p1, ... values.
        ''' </summary>
        Public Shared Function GetData(ByVal sSql As String, Optional ByVal sTableName As String = "", Optional ByVal oValues As Object = Nothing,
                                       Optional ByVal sConnName As String = "DataSource") As DataSet
            Dim oArgs() As Object = New Object() {}
            If TypeOf oValues Is Array Then
                Dim oArray As Array = DirectCast(oValues, Array)
                ReDim oArgs(oArray.Length - 1)
                Array.Copy(oArray, oArgs, oArray.Length)
            End If
            Dim dt As DataTable = Db.Table(sSql, oArgs)
            If Not String.IsNullOrEmpty(sTableName) Then dt.TableName = sTableName
            Return AsDataSet(dt)
        End Function
    End Class
End Namespace
