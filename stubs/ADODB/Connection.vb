' Stands for the Connection object of Microsoft's ADO (ADODB). There is no OLE DB here:
' - Jet/ACE file databases (Provider=Microsoft.Jet.OLEDB.* / Microsoft.ACE.OLEDB.*) are SQLite files
'   at the same path (Mono.Data.Sqlite); the Jet SQL the product sends is translated where SQLite
'   differs (Translate).
' - ODBC strings (Driver=..., DSN=..., Provider=MSDASQL) are handed on to System.Data.Odbc (unixODBC).
' - SQL Server (the other OLE DB providers: SQLOLEDB and the SQL Server clients; ODBC drivers named
'   "...SQL Server...") keeps each catalog as the SQLite file <Initial Catalog or Database>.db in the
'   folder named by the MELBETIA_SQLSERVER_FOLDER environment variable (default: <temp>/MelbeTia SQL Server/),
'   made by CREATE DATABASE (master is always there); another catalog is refused as SQL Server's login refuses it.
' - A linked Jet table is a row of MSysLinkedTables (Name, DatabasePath, ForeignName); each open
'   attaches the linked file and shows the table as a temporary view of that name.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports System.Data.Odbc

Namespace ADODB

    Public Class Connection

        Public Const SQL_SERVER_FOLDER_VARIABLE As String = "MELBETIA_SQLSERVER_FOLDER"
        Friend Const LINKS_TABLE As String = "MSysLinkedTables"

        Public Property ConnectionString As String = ""
        Public Property Mode As ConnectModeEnum = ConnectModeEnum.adModeUnknown
        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
        Public ReadOnly Property Errors As New Errors

        Friend m_objDb As DbConnection
        Friend ReadOnly Property IsSqlite As Boolean
            Get
                Return TypeOf m_objDb Is SqliteConnection
            End Get
        End Property

        Public ReadOnly Property State As ObjectStateEnum
            Get
                If m_objDb IsNot Nothing AndAlso m_objDb.State = ConnectionState.Open Then Return ObjectStateEnum.adStateOpen
                Return ObjectStateEnum.adStateClosed
            End Get
        End Property

        Public Sub Open(Optional ByVal ConnectionString As String = Nothing)
            If ConnectionString IsNot Nothing Then Me.ConnectionString = ConnectionString
            Errors.Clear()
            Try
                m_objDb = CreateDbConnection(Me.ConnectionString, Mode = ConnectModeEnum.adModeRead)
                m_objDb.Open()
                If IsSqlite Then AttachLinkedTables()
            Catch ex As Exception
                If m_objDb IsNot Nothing Then m_objDb.Dispose()
                m_objDb = Nothing
                Errors.Add(ex)
                Throw
            End Try
        End Sub

        Public Sub Close()
            If m_objDb IsNot Nothing Then m_objDb.Dispose()
            m_objDb = Nothing
        End Sub

        ''' <summary>Runs a statement; with adExecuteNoRecords (&amp;H80) in Options no recordset comes back.</summary>
        Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
            Dim objRecordset As New Recordset
            Errors.Clear()
            Try
                objRecordset.Open(CommandText, Me, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, If(Options = -1, 1, Options And Not &H80))
            Catch ex As Exception
                Errors.Add(ex)
                Throw
            End Try
            RecordsAffected = objRecordset.RecordsAffected
            If Options <> -1 AndAlso (Options And &H80) <> 0 Then Return Nothing
            Return objRecordset
        End Function

        ''' <summary>adSchemaTables: TABLE_NAME and TABLE_TYPE (TABLE, VIEW, LINK) of each table. ODBC sources answer
        ''' from INFORMATION_SCHEMA (MySQL) or, for SQLite files behind the SQLite ODBC driver, from sqlite_master.</summary>
        Public Function OpenSchema(ByVal Schema As SchemaEnum) As Recordset
            Dim objTable As New DataTable
            Dim colQueries As New List(Of String) From {
                "SELECT name AS TABLE_NAME, CASE type WHEN 'table' THEN 'TABLE' ELSE 'VIEW' END AS TABLE_TYPE FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%' AND name <> '" & LINKS_TABLE & "'" &
                If(IsSqlite, " UNION ALL SELECT name, 'LINK' FROM sqlite_temp_master WHERE type = 'view'", "")}
            If Not IsSqlite Then colQueries.Insert(0, "SELECT TABLE_NAME, CASE TABLE_TYPE WHEN 'BASE TABLE' THEN 'TABLE' ELSE TABLE_TYPE END AS TABLE_TYPE FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_SCHEMA = DATABASE()")
            For Each strQuery As String In colQueries
                Try
                    Using objReader = CreateCommand(strQuery).ExecuteReader
                        objTable.Load(objReader)
                    End Using
                    Exit For
                Catch ex As Exception
                    If strQuery Is colQueries.Last Then Throw
                End Try
            Next
            Return Recordset.FromTable(objTable)
        End Function

        Friend Function CreateCommand(ByVal strSQL As String, ParamArray arrValues() As Object) As DbCommand
            Dim objCommand As DbCommand = m_objDb.CreateCommand
            objCommand.CommandText = Translate(strSQL)
            For Each objValue As Object In arrValues
                Dim objParameter As DbParameter = objCommand.CreateParameter
                objParameter.Value = If(objValue, DBNull.Value)
                objCommand.Parameters.Add(objParameter)
            Next
            Return objCommand
        End Function

        ''' <summary>Quotes a table or column name for the engine behind this connection.</summary>
        Friend Function Quote(ByVal strName As String) As String
            If IsSqlite Then Return "[" & strName & "]"
            If Regex.IsMatch(ConnectionString, "MySQL|MariaDB", RegexOptions.IgnoreCase) Then Return "`" & strName & "`"
            Return """" & strName & """"
        End Function

        ''' <summary>The Jet SQL the product sends, in SQLite's form: DELETE * / DELETE t.* FROM, AutoNumber (COUNTER) columns and seeds, #m/d/yyyy# dates, the reserved word Order as a qualified column name.
        ''' SQL Server's CREATE DATABASE makes the catalog's file.</summary>
        Friend Function Translate(ByVal strSQL As String) As String
            If Not IsSqlite Then Return strSQL
            Dim objCreate As Match = Regex.Match(strSQL, "^\s*CREATE DATABASE \[?(\w+)\]?\s*$", RegexOptions.IgnoreCase)
            If objCreate.Success AndAlso Not Regex.IsMatch(ConnectionString, "Provider\s*=\s*Microsoft\.(Jet|ACE)\.OLEDB", RegexOptions.IgnoreCase) Then
                If File.Exists(CatalogPath(objCreate.Groups(1).Value)) Then Throw New Exception("Database '" & objCreate.Groups(1).Value & "' already exists. Choose a different database name.")
                Return "ATTACH DATABASE '" & CatalogPath(objCreate.Groups(1).Value).Replace("'", "''") & "' AS new_catalog; DETACH DATABASE new_catalog"
            End If
            strSQL = Regex.Replace(strSQL, "\.(Order)\b", ".[$1]", RegexOptions.IgnoreCase)
            strSQL = Regex.Replace(strSQL, "^(\s*DELETE)\s+(\[?\w+\]?\.)?\*\s+FROM\b", "$1 FROM", RegexOptions.IgnoreCase)
            If Regex.IsMatch(strSQL, "^\s*CREATE TABLE", RegexOptions.IgnoreCase) Then
                strSQL = Regex.Replace(Regex.Replace(strSQL, "\b(COUNTER|INT IDENTITY\(1,1\)) PRIMARY KEY\b", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase), "\(MAX\)", "", RegexOptions.IgnoreCase)
            End If
            strSQL = Regex.Replace(strSQL, "^\s*ALTER TABLE \[?([^\]]+?)\]? ALTER COLUMN \S+ COUNTER\((\d+), *1\)\s*$",
                                   Function(m) "UPDATE sqlite_sequence SET seq = MAX(seq, " & (CLng(m.Groups(2).Value) - 1) & ") WHERE name = '" & m.Groups(1).Value.Replace("'", "''") & "'", RegexOptions.IgnoreCase)
            Return Regex.Replace(strSQL, "#(\d{1,2})/(\d{1,2})/(\d{4})( \d{1,2}:\d{2}:\d{2})?#",
                                 Function(m) "'" & New Date(CInt(m.Groups(3).Value), CInt(m.Groups(1).Value), CInt(m.Groups(2).Value)).Add(If(m.Groups(4).Success, TimeSpan.Parse(m.Groups(4).Value.Trim), TimeSpan.Zero)).ToString("yyyy-MM-dd HH:mm:ss") & "'")
        End Function

        ''' <summary>The keys of an OLE DB / ODBC connection string, names without case.</summary>
        Friend Shared Function ParseConnectionString(ByVal strConnectionString As String) As Dictionary(Of String, String)
            Dim objParts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each strPart As String In strConnectionString.Split(";"c)
                Dim intEquals As Integer = strPart.IndexOf("="c)
                If intEquals > 0 Then objParts(strPart.Substring(0, intEquals).Trim) = strPart.Substring(intEquals + 1).Trim
            Next
            Return objParts
        End Function

        ''' <summary>A path as the product writes it, with the separators of this system.</summary>
        Friend Shared Function LocalPath(ByVal strPath As String) As String
            Return strPath.Replace("\"c, Path.DirectorySeparatorChar)
        End Function

        Friend Shared Function CreateDbConnection(ByVal strConnectionString As String, ByVal bolReadOnly As Boolean) As DbConnection
            Dim objParts As Dictionary(Of String, String) = ParseConnectionString(strConnectionString)
            Dim strProvider As String = ""
            objParts.TryGetValue("Provider", strProvider)
            strProvider = If(strProvider, "").ToUpperInvariant
            Dim objBuilder As New SqliteConnectionStringBuilder
            If strProvider.StartsWith("MICROSOFT.JET.OLEDB") OrElse strProvider.StartsWith("MICROSOFT.ACE.OLEDB") Then
                objBuilder.DataSource = LocalPath(objParts("Data Source"))
                objBuilder.FailIfMissing = True
                objBuilder.ReadOnly = bolReadOnly
            ElseIf (strProvider.Length = 0 OrElse strProvider.StartsWith("MSDASQL")) AndAlso Not (objParts.ContainsKey("Driver") AndAlso objParts("Driver").ToUpperInvariant.Contains("SQL SERVER")) Then
                objParts.Remove("Provider")
                Return New OdbcConnection(String.Join(";", objParts.Select(Function(p) p.Key & "=" & p.Value)))
            Else
                Dim strCatalog As String = If(objParts.ContainsKey("Initial Catalog"), objParts("Initial Catalog"), objParts("Database"))
                objBuilder.DataSource = CatalogPath(strCatalog)
                ' As SQL Server: only master and the catalogs that CREATE DATABASE made are there.
                If Not File.Exists(objBuilder.DataSource) AndAlso Not strCatalog.Equals("master", StringComparison.OrdinalIgnoreCase) Then Throw New Exception("Cannot open database """ & strCatalog & """ requested by the login. The login failed.")
            End If
            Return New SqliteConnection(objBuilder.ConnectionString)
        End Function

        ''' <summary>The SQLite file that keeps a SQL Server catalog.</summary>
        Friend Shared Function CatalogPath(ByVal strCatalog As String) As String
            Dim strFolder As String = Environment.GetEnvironmentVariable(SQL_SERVER_FOLDER_VARIABLE)
            If String.IsNullOrEmpty(strFolder) Then strFolder = Path.Combine(Path.GetTempPath, "MelbeTia SQL Server")
            Directory.CreateDirectory(strFolder)
            Return Path.Combine(strFolder, strCatalog & ".db")
        End Function

        ''' <summary>Shows each linked table of a SQLite file as a temporary view over its attached file.</summary>
        Private Sub AttachLinkedTables()
            Dim objLinks As New DataTable
            Using objReader = CreateCommand("SELECT * FROM sqlite_master WHERE name = ?", LINKS_TABLE).ExecuteReader
                If Not objReader.Read Then Return
            End Using
            Using objReader = CreateCommand("SELECT Name, DatabasePath, ForeignName FROM " & LINKS_TABLE).ExecuteReader
                objLinks.Load(objReader)
            End Using
            For Each objLink As DataRow In objLinks.Rows
                AttachLink(CStr(objLink(0)), CStr(objLink(1)), CStr(objLink(2)))
            Next
        End Sub

        Friend Sub AttachLink(ByVal strName As String, ByVal strDatabasePath As String, ByVal strForeignName As String)
            Dim strAlias As String = "link_" & Guid.NewGuid.ToString("N")
            CreateCommand("ATTACH DATABASE ? AS " & strAlias, LocalPath(strDatabasePath)).ExecuteNonQuery()
            CreateCommand("CREATE TEMP VIEW " & Quote(strName) & " AS SELECT * FROM " & strAlias & "." & Quote(strForeignName)).ExecuteNonQuery()
        End Sub

    End Class

End Namespace
