Imports Mono.Data.Sqlite
Imports System.IO
Imports System.Web.Hosting

Namespace RALNETEC.DataAccess
    ''' <summary>
    ''' The one SQLite database of the libraries. The connection names the pages pass ("DataSource",
    ''' "TCDataSource", ...) are connection strings in Web.config; |DataDirectory| stands for the
    ''' folder in BPAMS_DATA, else the site's App_Data. A missing file is made from App_Data's
    ''' Schema*.sql files, then its Seed*.sql files: Schema.sql (Seed.sql) first, the others in name order.
    ''' </summary>
    Friend Module Db
        Private ReadOnly oLock As New Object

        Friend Function DataFolder() As String
            Dim sDir As String = Environment.GetEnvironmentVariable("BPAMS_DATA")
            If String.IsNullOrEmpty(sDir) Then sDir = HostingEnvironment.MapPath("~/App_Data")
            Return sDir
        End Function

        Friend Function Open(Optional ByVal sConnName As String = "DataSource") As SqliteConnection
            If String.IsNullOrEmpty(sConnName) Then sConnName = "DataSource"
            Dim oSetting = System.Configuration.ConfigurationManager.ConnectionStrings(sConnName)
            If oSetting Is Nothing Then oSetting = System.Configuration.ConfigurationManager.ConnectionStrings("DataSource")
            Dim sConn As String = oSetting.ConnectionString.Replace("|DataDirectory|", DataFolder() & "/")
            Dim sFile As String = New SqliteConnectionStringBuilder(sConn).DataSource
            SyncLock oLock
                If Not File.Exists(sFile) Then
                    Directory.CreateDirectory(Path.GetDirectoryName(sFile))
                    Using oNew As New SqliteConnection(sConn)
                        oNew.Open()
                        Dim sAppData As String = HostingEnvironment.MapPath("~/App_Data")
                        Dim oScripts As New List(Of String)
                        For Each sPattern In {"Schema*.sql", "Seed*.sql"}
                            Dim sFiles() As String = Directory.GetFiles(sAppData, sPattern)
                            Array.Sort(sFiles, StringComparer.Ordinal)
                            ' The base file (Schema.sql, Seed.sql) first: the others add to its tables and rows.
                            Dim sBase As String = sPattern.Replace("*", "")
                            For Each sFile In sFiles
                                If Path.GetFileName(sFile) = sBase Then oScripts.Add(sFile)
                            Next
                            For Each sFile In sFiles
                                If Path.GetFileName(sFile) <> sBase Then oScripts.Add(sFile)
                            Next
                        Next
                        For Each sScript In oScripts
                            Using oCmd As New SqliteCommand(File.ReadAllText(sScript), oNew)
                                oCmd.ExecuteNonQuery()
                            End Using
                        Next
                    End Using
                End If
            End SyncLock
            ' Not enlisted in a TransactionScope: each call closes its connection before the scope commits.
            Dim oConn As New SqliteConnection(sConn & ";Enlist=N")
            oConn.Open()
            Return oConn
        End Function

        Private Function Command(ByVal oConn As SqliteConnection, ByVal sSql As String, ByVal oValues() As Object) As SqliteCommand
            Dim oCmd As New SqliteCommand(sSql, oConn)
            For i As Integer = 0 To oValues.Length - 1
                oCmd.Parameters.AddWithValue("@p" & i, If(oValues(i), DBNull.Value))
            Next
            Return oCmd
        End Function

        ''' <summary>Rows of a query whose values are @p0, @p1, ... in order.</summary>
        Friend Function Table(ByVal sSql As String, ByVal ParamArray oValues() As Object) As DataTable
            Dim dt As New DataTable
            Using oConn = Open(), oAdapter As New SqliteDataAdapter(Command(oConn, sSql, oValues))
                oAdapter.Fill(dt)
            End Using
            Return dt
        End Function

        Friend Function Execute(ByVal sSql As String, ByVal ParamArray oValues() As Object) As Integer
            Using oConn = Open(), oCmd = Command(oConn, sSql, oValues)
                Return oCmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Runs an INSERT and returns the new row's id.</summary>
        Friend Function Insert(ByVal sSql As String, ByVal ParamArray oValues() As Object) As Long
            Using oConn = Open(), oCmd = Command(oConn, sSql, oValues)
                oCmd.ExecuteNonQuery()
                oCmd.CommandText = "SELECT last_insert_rowid()"
                oCmd.Parameters.Clear()
                Return CLng(oCmd.ExecuteScalar())
            End Using
        End Function

        Friend Function Scalar(ByVal sSql As String, ByVal ParamArray oValues() As Object) As Object
            Using oConn = Open(), oCmd = Command(oConn, sSql, oValues)
                Return oCmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>Copies the columns of a row into the same-named writable properties of an object.</summary>
        Friend Sub Fill(ByVal oTarget As Object, ByVal dr As DataRow)
            For Each oCol As DataColumn In dr.Table.Columns
                Dim oProp = oTarget.GetType().GetProperty(oCol.ColumnName)
                If oProp IsNot Nothing AndAlso oProp.CanWrite AndAlso Not IsDBNull(dr(oCol)) Then
                    oProp.SetValue(oTarget, Convert.ChangeType(dr(oCol), oProp.PropertyType), Nothing)
                End If
            Next
        End Sub
    End Module
End Namespace
