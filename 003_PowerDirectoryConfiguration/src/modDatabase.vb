''' <summary>
''' Lists for the phonebook page's database sources: servers, databases, tables (sheets) and the
''' columns of a table, each as an ArrayList of names; empty when the source cannot be reached.
''' </summary>
Public Module modDatabase

    Private Function SQLConnectionString(ByVal strServer As String, ByVal strDatabase As String, ByVal strUser As String, ByVal strPW As String) As String
        Dim builder As New SqlClient.SqlConnectionStringBuilder
        builder.DataSource = strServer
        If strDatabase.Length > 0 Then builder.InitialCatalog = strDatabase
        If strUser.Length > 0 Then
            builder.UserID = strUser
            builder.Password = strPW
        Else
            builder.IntegratedSecurity = True
        End If
        builder.ConnectTimeout = 5
        Return builder.ConnectionString
    End Function

    ' The values of one column of a schema collection, sorted.
    Private Function SchemaList(ByVal conn As DbConnection, ByVal strCollection As String, ByVal strColumn As String, Optional ByVal restrictions() As String = Nothing) As ArrayList
        Dim arr As New ArrayList
        Try
            conn.Open()
            Dim tbl As DataTable
            Try
                tbl = If(restrictions Is Nothing, conn.GetSchema(strCollection), conn.GetSchema(strCollection, restrictions))
            Catch ex As Exception When TypeOf conn Is OdbcConnection
                ' Mono's ODBC has no schema collections (it throws): the tables come from the SQL standard's
                ' catalog view, which the usual ODBC servers (PostgreSQL, MySQL, SQL Server) offer.
                tbl = New DataTable
                Using cmd As DbCommand = conn.CreateCommand
                    cmd.CommandText = "SELECT table_name AS TABLE_NAME FROM information_schema.tables WHERE table_schema NOT IN ('information_schema', 'pg_catalog', 'sys', 'mysql', 'performance_schema')"
                    tbl.Load(cmd.ExecuteReader)
                End Using
            End Try
            For Each row As DataRow In tbl.Rows
                If Not arr.Contains(CStr(row(strColumn))) Then arr.Add(CStr(row(strColumn)))
            Next
            arr.Sort()
        Catch ex As Exception
            log_add("FILE", "List of " & strCollection & " could not be read: " & ex.Message)
        Finally
            conn.Close()
        End Try
        Return arr
    End Function

    ' The column names of "SELECT * FROM table" without reading a row.
    Private Function FieldList(ByVal conn As DbConnection, ByVal strTable As String) As ArrayList
        Dim arr As New ArrayList
        Try
            conn.Open()
            Using cmd As DbCommand = conn.CreateCommand
                ' The same query the book's load runs (MainForm.BookLoadWorker.vb), so the names match its columns.
                cmd.CommandText = "SELECT * FROM " & strTable
                Using reader As DbDataReader = cmd.ExecuteReader(CommandBehavior.SchemaOnly)
                    For i As Integer = 0 To reader.FieldCount - 1
                        arr.Add(reader.GetName(i))
                    Next
                End Using
            End Using
        Catch ex As Exception
            log_add("FILE", "Fields of " & strTable & " could not be read: " & ex.Message)
        Finally
            conn.Close()
        End Try
        Return arr
    End Function

    Public Function SQLGetServerList(ByVal boolShowError As Boolean) As ArrayList
        Dim arr As New ArrayList
        Try
            For Each row As DataRow In System.Data.Sql.SqlDataSourceEnumerator.Instance.GetDataSources.Rows
                arr.Add(CStr(row("ServerName")) & If(IsDBNull(row("InstanceName")) OrElse CStr(row("InstanceName")).Length = 0, "", "\" & CStr(row("InstanceName"))))
            Next
        Catch ex As Exception
            If boolShowError Then log_add("FILE", "SQL servers could not be listed: " & ex.Message)
        End Try
        Return arr
    End Function

    Public Function SQLGetDatabaseList(ByVal strServer As String, ByVal strUser As String, ByVal strPW As String) As ArrayList
        Return SchemaList(New SqlClient.SqlConnection(SQLConnectionString(strServer, "", strUser, strPW)), "Databases", "database_name")
    End Function

    Public Function SQLGetTableList(ByVal strServer As String, ByVal strDatabase As String, ByVal strUser As String, ByVal strPW As String) As ArrayList
        Return SchemaList(New SqlClient.SqlConnection(SQLConnectionString(strServer, strDatabase, strUser, strPW)), "Tables", "TABLE_NAME")
    End Function

    Public Function SQLGetFieldList(ByVal strServer As String, ByVal strDatabase As String, ByVal strTable As String, ByVal strUser As String, ByVal strPW As String) As ArrayList
        Return FieldList(New SqlClient.SqlConnection(SQLConnectionString(strServer, strDatabase, strUser, strPW)), strTable)
    End Function

    ''' <summary>
    ''' The ODBC data source names of this machine (odbc.ini of unixODBC, or the registry's
    ''' ODBC.INI on Windows).
    ''' </summary>
    Public Function ODBCGetList(ByVal boolShowError As Boolean) As ArrayList
        Dim arr As New ArrayList
        Try
            For Each strFile As String In New String() {"/etc/odbc.ini", IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".odbc.ini")}
                If Not IO.File.Exists(strFile) Then Continue For
                For Each strLine As String In IO.File.ReadAllLines(strFile)
                    strLine = strLine.Trim
                    If strLine.StartsWith("[") And strLine.EndsWith("]") And strLine <> "[ODBC Data Sources]" Then arr.Add(strLine.Trim("["c, "]"c))
                Next
            Next
            For Each hive As Microsoft.Win32.RegistryKey In New Microsoft.Win32.RegistryKey() {Microsoft.Win32.Registry.CurrentUser, Microsoft.Win32.Registry.LocalMachine}
                Using key As Microsoft.Win32.RegistryKey = hive.OpenSubKey("SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources")
                    If key IsNot Nothing Then arr.AddRange(key.GetValueNames)
                End Using
            Next
        Catch ex As Exception
            If boolShowError Then log_add("FILE", "ODBC data sources could not be listed: " & ex.Message)
        End Try
        arr.Sort()
        Return arr
    End Function

    Public Function ODBCGetTableList(ByVal strDSN As String, ByVal strUser As String, ByVal strPW As String) As ArrayList
        Return SchemaList(New OdbcConnection(ODBCGetConnectionString(strDSN, strUser, strPW)), "Tables", "TABLE_NAME")
    End Function

    Public Function ODBCGetFieldList(ByVal strDSN As String, ByVal strTable As String, ByVal strUser As String, ByVal strPW As String) As ArrayList
        Return FieldList(New OdbcConnection(ODBCGetConnectionString(strDSN, strUser, strPW)), strTable)
    End Function

    ''' <summary>
    ''' The sheets without the "$" the provider names them with: the book's load adds it (MainForm.BookLoadWorker.vb).
    ''' </summary>
    Public Function ExcelGetSheetList(ByVal strFileName As String) As ArrayList
        Dim arr As New ArrayList
        For Each strSheet As String In SchemaList(New OleDbConnection(ExcelGetConnectionString(strFileName)), "Tables", "TABLE_NAME")
            arr.Add(strSheet.Trim("'"c).TrimEnd("$"c))
        Next
        Return arr
    End Function

    Public Function ExcelGetFieldList(ByVal strFileName As String, ByVal strSheet As String) As ArrayList
        Return FieldList(New OleDbConnection(ExcelGetConnectionString(strFileName)), "[" & strSheet & "$]")
    End Function

    Public Function AccessGetTableList(ByVal strFileName As String) As ArrayList
        Return SchemaList(New OleDbConnection(AccessGetConnectionString(strFileName)), "Tables", "TABLE_NAME", New String() {Nothing, Nothing, Nothing, "TABLE"})
    End Function

    Public Function AccessGetFieldList(ByVal strFileName As String, ByVal strTable As String) As ArrayList
        Return FieldList(New OleDbConnection(AccessGetConnectionString(strFileName)), strTable)
    End Function

End Module
