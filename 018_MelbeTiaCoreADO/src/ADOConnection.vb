''' <summary>
''' The connection every database class of the product goes through (the configuration, software,
''' registration, definitions and workspace databases, the data warehouses and the data-file
''' interface files). Opens nest: each OpenConnection on an open connection only counts up, and
''' CloseConnection closes for real when the last opener closes, so an inner user can't pull the
''' connection from an outer one. CloseConnectionPermanently closes whatever the count.
''' </summary>
Public Class ADOConnection

    ''' <summary>
    ''' Created anew on each real open and set to Nothing on close. RunStatement, the
    ''' Open...Recordset methods and the schema methods use it directly, so they need an open
    ''' connection first.
    ''' </summary>
    Private m_objConnection As ADODB.Connection
    ''' <summary>
    ''' OpenConnection calls not yet matched by CloseConnection; 0 while closed.
    ''' </summary>
    Private m_intOpenCount As Integer

    ''' <summary>
    ''' Also probed as text: ".OLEDB" selects the cursor location in DefaultCursorLocation, and
    ''' "MySQL" or "MariaDB" selects backtick quoting in QuoteName.
    ''' </summary>
    Public Property ConnectionString As String = ""
    ''' <summary>
    ''' Read only when a new ADODB.Connection is built, so changing it while open takes effect at
    ''' the next real open.
    ''' </summary>
    Public Property Mode As ADODB.ConnectModeEnum = ADODB.ConnectModeEnum.adModeUnknown

    ''' <summary>Opens the database the connection string names; on failure objErrors gets ADO's errors, on success it stays as it was.</summary>
    Public Overridable Function OpenConnection(Optional ByRef objErrors As ADODB.Errors = Nothing) As Boolean
        ' Example: Open, Open, Close, Close gives a count of 1, then 2, then 1, and the second
        ' Close really closes.
        If IsOpen Then
            m_intOpenCount += 1
            Return True
        End If

        ' ConnectionString and Mode are read here, at the real open, not when the properties are
        ' set.
        m_objConnection = New ADODB.Connection With {.ConnectionString = ConnectionString, .Mode = Mode}
        Try
            m_objConnection.Open()
            m_intOpenCount = 1
            Return True
        Catch ex As Exception
            ' Errors are taken from the failed connection object before it is dropped, so IsOpen
            ' stays False afterwards.
            objErrors = m_objConnection.Errors
            m_objConnection = Nothing
            Return False
        End Try
    End Function

    Public Sub CloseConnection()
        ' A count of 1, or a Close on a connection already closed, falls through to the full
        ' close. Extra closes therefore just reset the count to 0.
        If m_intOpenCount > 1 Then
            m_intOpenCount -= 1
        Else
            CloseConnectionPermanently()
        End If
    End Sub

    Public Sub CloseConnectionPermanently()
        ' The count is reset first, so any outer opener's later CloseConnection also lands here,
        ' where a Nothing connection makes the close a no-op.
        m_intOpenCount = 0
        If m_objConnection IsNot Nothing Then m_objConnection.Close()
        m_objConnection = Nothing
    End Sub

    Public ReadOnly Property IsOpen As Boolean
        Get
            ' Checking State as well means a connection that ADO has closed counts as closed. The
            ' next OpenConnection then builds a new one and the count restarts at 1.
            Return m_objConnection IsNot Nothing AndAlso m_objConnection.State = ADODB.ObjectStateEnum.adStateOpen
        End Get
    End Property

    ''' <summary>Runs a statement, then waits intPauseLength milliseconds; False when it fails.</summary>
    Public Function RunStatement(ByVal strSQL As String, Optional ByVal intPauseLength As Integer = 0, Optional ByRef intRecordsAffected As Integer = 0, Optional ByVal bolExecuteNoRecords As Boolean = False) As Boolean
        Dim objRecordsAffected As Object = Nothing
        Dim intOptions As Integer = CommandTypeEnum.adCmdText

        ' adExecuteNoRecords tells ADO not to build a result recordset, for statements such as
        ' CREATE or ALTER that return no rows.
        If bolExecuteNoRecords Then intOptions = intOptions Or ExecuteOptionEnum.adExecuteNoRecords
        Try
            m_objConnection.Execute(strSQL, objRecordsAffected, intOptions)
            ' CInt of an unset Object gives 0, so intRecordsAffected is 0 when the provider
            ' reports no count.
            intRecordsAffected = CInt(objRecordsAffected)
            ' The pause runs only after success; a failing statement returns False at once,
            ' without waiting.
            If intPauseLength > 0 Then Threading.Thread.Sleep(intPauseLength)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Each Open...Recordset / Open...Table returns Nothing when the query or table can't be opened.</summary>
    Public Function OpenRecordset(ByVal strSQL As String, ByVal eCursorType As ADODB.CursorTypeEnum, ByVal eCursorLocation As ADODB.CursorLocationEnum, ByVal eLockType As ADODB.LockTypeEnum, Optional ByVal eCommandType As CommandTypeEnum = CommandTypeEnum.adCmdText) As ADODB.Recordset
        Dim objRecordset As New ADODB.Recordset

        Try
            ' ADO accepts CursorLocation only while the recordset is closed, so it is set before
            ' Open.
            objRecordset.CursorLocation = eCursorLocation
            objRecordset.Open(strSQL, m_objConnection, eCursorType, eLockType, eCommandType)
            Return objRecordset
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Static and read-only: a snapshot that can be moved through in both directions but not
    ''' edited.
    ''' </summary>
    Public Function OpenReadOnlyRecordset(ByVal strSQL As String) As ADODB.Recordset
        Return OpenRecordset(strSQL, ADODB.CursorTypeEnum.adOpenStatic, DefaultCursorLocation, ADODB.LockTypeEnum.adLockReadOnly)
    End Function

    ''' <summary>
    ''' Keyset with optimistic locking allows field edits, AddNew and Update, with locking only
    ''' while Update runs.
    ''' </summary>
    Public Function OpenWriteRecordset(ByVal strSQL As String) As ADODB.Recordset
        Return OpenRecordset(strSQL, ADODB.CursorTypeEnum.adOpenKeyset, DefaultCursorLocation, ADODB.LockTypeEnum.adLockOptimistic)
    End Function

    Public Function OpenCommandRecordset(ByVal strSQL As String) As ADODB.Recordset
        Try
            ' Recordsets returned by Connection.Execute are forward-only and read-only. The cursor
            ' location chosen by DefaultCursorLocation is not applied here.
            Return m_objConnection.Execute(strSQL, Nothing, CommandTypeEnum.adCmdText)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' adCmdTable makes the first argument a table name rather than SQL, and ADO builds the query
    ''' itself.
    ''' </summary>
    Public Function OpenReadOnlyTable(ByVal strTableName As String) As ADODB.Recordset
        Return OpenRecordset(strTableName, ADODB.CursorTypeEnum.adOpenStatic, DefaultCursorLocation, ADODB.LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdTable)
    End Function

    Public Function OpenWriteTable(ByVal strTableName As String) As ADODB.Recordset
        Return OpenRecordset(strTableName, ADODB.CursorTypeEnum.adOpenKeyset, DefaultCursorLocation, ADODB.LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdTable)
    End Function

    ''' <summary>
    ''' ByRef so the caller's variable is always set to Nothing. Only an open recordset is closed,
    ''' and any error while closing is swallowed.
    ''' </summary>
    Public Sub SafeRecordsetClose(ByRef objRecordset As ADODB.Recordset)
        Try
            If objRecordset IsNot Nothing AndAlso objRecordset.State = ADODB.ObjectStateEnum.adStateOpen Then objRecordset.Close()
        Catch ex As Exception
        End Try
        objRecordset = Nothing
    End Sub

    Private Function DefaultCursorLocation() As ADODB.CursorLocationEnum
        ' Any provider name containing ".OLEDB" selects the Access cursor location; every other
        ' connection string gets the SQL Server one.
        If ConnectionString.IndexOf(".OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then Return MelbeTia.Core.ADO._Constants.DEFAULT_CURSOR_LOCATION_ACCESS
        Return MelbeTia.Core.ADO._Constants.DEFAULT_CURSOR_LOCATION_SQL_SERVER
    End Function

    ''' <summary>The TABLE_TYPE ADO reports for a table ("TABLE", "VIEW", "LINK"...), or "" when there is none.</summary>
    Private Function GetTableType(ByVal strTableName As String) As String
        Dim objRecordset As ADODB.Recordset = Nothing

        Try
            ' Table names are compared case-insensitively and the first match wins. Any error,
            ' including a closed connection, ends in the "" return.
            objRecordset = m_objConnection.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
            Do Until objRecordset.EOF
                If String.Compare(CStr(objRecordset.Fields("TABLE_NAME").Value), strTableName, True) = 0 Then Return CStr(objRecordset.Fields("TABLE_TYPE").Value)
                objRecordset.MoveNext()
            Loop
        Catch ex As Exception
        Finally
            SafeRecordsetClose(objRecordset)
        End Try
        Return ""
    End Function

    Public Function HasTable(ByVal strTableName As String) As Boolean
        ' Types such as "SYSTEM TABLE" or "ACCESS TABLE" count as absent.
        Select Case GetTableType(strTableName)
            Case "TABLE", "VIEW", "LINK", "PASS-THROUGH" : Return True
            Case Else : Return False
        End Select
    End Function

    Public Function IsLinkedTable(ByVal strTableName As String) As Boolean
        Select Case GetTableType(strTableName)
            Case "LINK", "PASS-THROUGH" : Return True
            Case Else : Return False
        End Select
    End Function

    Public Function GetCatalog() As ADOX.Catalog
        ' Nothing when closed, so DropTable and AddLinkedAccessTable on a closed connection fail
        ' inside their Try blocks and return False.
        If Not IsOpen Then Return Nothing
        Return New ADOX.Catalog With {.ActiveConnection = m_objConnection}
    End Function

    ''' <summary>Drops a table, or a linked table's link.</summary>
    Public Function DropTable(ByVal strTableName As String) As Boolean
        Try
            GetCatalog.Tables.Delete(strTableName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Links the table strSourceTableName of the Access file strDatabasePath into this database as strLinkName.</summary>
    Public Function AddLinkedAccessTable(ByVal strSourceTableName As String, ByVal strLinkName As String, ByVal strDatabasePath As String, ByVal strPassword As String) As Boolean
        Try
            Dim objCatalog As ADOX.Catalog = GetCatalog()
            Dim objTable As New ADOX.Table With {.Name = strLinkName, .ParentCatalog = objCatalog}
            ' These Jet properties turn the appended table into a link rather than a new local
            ' table. The password is appended after PWD= as given, even when it is empty.
            objTable.Properties("Jet OLEDB:Create Link").Value = True
            objTable.Properties("Jet OLEDB:Link Datasource").Value = strDatabasePath
            objTable.Properties("Jet OLEDB:Link Provider String").Value = "MS Access;PWD=" & strPassword
            objTable.Properties("Jet OLEDB:Remote Table Name").Value = strSourceTableName
            objCatalog.Tables.Append(objTable)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>True when the table strTableName holds every column of the definition strDefinitionTableName in the definitions database.</summary>
    Public Function VerifyTable(ByVal objDefinitionsDatabase As ADOConnection, ByVal strDefinitionTableName As String, ByVal strTableName As String) As Boolean
        Dim objDefinition As ADODB.Recordset = Nothing
        Dim objTable As ADODB.Recordset = Nothing

        Try
            ' WHERE 1 = 0 returns no rows but the full field list. An unopenable definition makes
            ' the next lines throw, which ends in False.
            objDefinition = objDefinitionsDatabase.OpenReadOnlyRecordset("SELECT * FROM " & objDefinitionsDatabase.QuoteName(strDefinitionTableName) & " WHERE 1 = 0")
            objTable = OpenReadOnlyRecordset("SELECT * FROM " & QuoteName(strTableName) & " WHERE 1 = 0")
            For Each objField As ADODB.Field In objDefinition.Fields
                ' Fields(name) throws when the table lacks that column, which ends in False.
                ' Columns the table has beyond the definition are not checked.
                Dim objColumn As ADODB.Field = objTable.Fields(objField.Name)
            Next
            Return True
        Catch ex As Exception
            Return False
        Finally
            SafeRecordsetClose(objDefinition)
            SafeRecordsetClose(objTable)
        End Try
    End Function

    ''' <summary>Each CreateTable... makes strTableName with the columns of the definition strDefinitionTableName, in its engine's types; strTableOptions follows the column list.</summary>
    Public Function CreateTableMSAccess(ByVal objDefinitionsDatabase As ADOConnection, ByVal strDefinitionTableName As String, ByVal strTableName As String, ByVal strTableOptions As String) As Boolean
        ' The engine index 0, 1 or 2 picks the element of each three-element array in ColumnType.
        Return CreateTable(objDefinitionsDatabase, strDefinitionTableName, strTableName, strTableOptions, 0)
    End Function

    Public Function CreateTableSQLServer(ByVal objDefinitionsDatabase As ADOConnection, ByVal strDefinitionTableName As String, ByVal strTableName As String, ByVal strTableOptions As String) As Boolean
        Return CreateTable(objDefinitionsDatabase, strDefinitionTableName, strTableName, strTableOptions, 1)
    End Function

    Public Function CreateTableMySQL(ByVal objDefinitionsDatabase As ADOConnection, ByVal strDefinitionTableName As String, ByVal strTableName As String, ByVal strTableOptions As String) As Boolean
        Return CreateTable(objDefinitionsDatabase, strDefinitionTableName, strTableName, strTableOptions, 2)
    End Function

    Private Function CreateTable(ByVal objDefinitionsDatabase As ADOConnection, ByVal strDefinitionTableName As String, ByVal strTableName As String, ByVal strTableOptions As String, ByVal intEngine As Integer) As Boolean
        Dim objDefinition As ADODB.Recordset = Nothing
        Dim colColumns As New List(Of String)

        Try
            ' The definition is read through its own connection and quoted by that connection's
            ' rules; the new columns are quoted by this connection's rules.
            objDefinition = objDefinitionsDatabase.OpenReadOnlyRecordset("SELECT * FROM " & objDefinitionsDatabase.QuoteName(strDefinitionTableName) & " WHERE 1 = 0")
            For Each objField As ADODB.Field In objDefinition.Fields
                colColumns.Add(QuoteName(objField.Name) & " " & ColumnType(objField, intEngine))
            Next
            ' Example for SQL Server, with an autoincrement ID and a Name of adVarWChar size 50:
            ' CREATE TABLE [T] ([ID] INT IDENTITY(1,1) PRIMARY KEY, [Name] NVARCHAR(50)) followed
            ' by strTableOptions.
            Return RunStatement("CREATE TABLE " & QuoteName(strTableName) & " (" & String.Join(", ", colColumns) & ") " & strTableOptions, 0, 0, True)
        Catch ex As Exception
            Return False
        Finally
            SafeRecordsetClose(objDefinition)
        End Try
    End Function

    ''' <summary>The column type of a field for Access (0), SQL Server (1) or MySQL (2).</summary>
    Private Shared Function ColumnType(ByVal objField As ADODB.Field, ByVal intEngine As Integer) As String
        ' Only the adVarWChar case uses this size.
        Dim strSize As String = "(" & objField.DefinedSize & ")"

        ' Checked before the type, so an autoincrement field always becomes its engine's counter
        ' primary key, whatever its data type.
        If CBool(objField.Properties("ISAUTOINCREMENT").Value) Then Return {"COUNTER PRIMARY KEY", "INT IDENTITY(1,1) PRIMARY KEY", "INT NOT NULL AUTO_INCREMENT PRIMARY KEY"}(intEngine)
        Select Case objField.Type
            Case ADODB.DataTypeEnum.adSmallInt : Return "SMALLINT"
            Case ADODB.DataTypeEnum.adInteger, ADODB.DataTypeEnum.adBigInt : Return {"INTEGER", "INT", "INT"}(intEngine)
            Case ADODB.DataTypeEnum.adUnsignedTinyInt : Return {"BYTE", "TINYINT", "TINYINT UNSIGNED"}(intEngine)
            Case ADODB.DataTypeEnum.adBoolean : Return {"BIT", "BIT", "TINYINT(1)"}(intEngine)
            Case ADODB.DataTypeEnum.adSingle : Return {"REAL", "REAL", "FLOAT"}(intEngine)
            Case ADODB.DataTypeEnum.adDouble : Return {"DOUBLE", "FLOAT", "DOUBLE"}(intEngine)
            Case ADODB.DataTypeEnum.adCurrency, ADODB.DataTypeEnum.adNumeric : Return {"CURRENCY", "MONEY", "DECIMAL(19,4)"}(intEngine)
            Case ADODB.DataTypeEnum.adDate : Return "DATETIME"
            Case ADODB.DataTypeEnum.adGUID : Return {"GUID", "UNIQUEIDENTIFIER", "CHAR(38)"}(intEngine)
            Case ADODB.DataTypeEnum.adVarWChar : Return {"TEXT", "NVARCHAR", "VARCHAR"}(intEngine) & strSize
            Case ADODB.DataTypeEnum.adLongVarWChar : Return {"MEMO", "NVARCHAR(MAX)", "LONGTEXT"}(intEngine)
            ' Every type not listed above maps to the engine's long binary type.
            Case Else : Return {"LONGBINARY", "VARBINARY(MAX)", "LONGBLOB"}(intEngine)
        End Select
    End Function

    ''' <summary>A table or column name quoted for this connection: backticks for MySQL (or its MariaDB driver), brackets otherwise.</summary>
    Private Function QuoteName(ByVal strName As String) As String
        ' Example: a connection string naming a MySQL ODBC driver turns Orders into `Orders`,
        ' while Access and SQL Server get [Orders].
        If ConnectionString.IndexOf("MySQL", StringComparison.OrdinalIgnoreCase) >= 0 OrElse ConnectionString.IndexOf("MariaDB", StringComparison.OrdinalIgnoreCase) >= 0 Then Return "`" & strName & "`"
        Return "[" & strName & "]"
    End Function

    ''' <summary>The next free value of an ID field: one above its largest value, 1 in an empty table.</summary>
    Public Function GetNextID(ByVal strTableName As String, ByVal strIDFieldName As String) As Integer
        ' A failed query leaves intNextID at 1, as does an empty table, where MAX gives NULL.
        Dim objRecordset As ADODB.Recordset = OpenReadOnlyRecordset("SELECT MAX(" & QuoteName(strIDFieldName) & ") AS MaxID FROM " & QuoteName(strTableName))
        Dim intNextID As Integer = 1

        If objRecordset IsNot Nothing Then
            ' Example: with a largest ID of 41, this gives 42.
            If Not objRecordset.EOF AndAlso Not IsDBNull(objRecordset.Fields("MaxID").Value) Then intNextID = CInt(objRecordset.Fields("MaxID").Value) + 1
            SafeRecordsetClose(objRecordset)
        End If
        Return intNextID
    End Function

    ''' <summary>Sets the seed of each table's AutoNumber field above the largest value it holds, so new rows can't collide.</summary>
    Public Sub RepairAutoNumberTables()
        ' Uses m_objConnection directly, so the connection must already be open.
        Dim objTables As ADODB.Recordset = m_objConnection.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
        Dim colTables As New List(Of String)
        Dim objRecordset As ADODB.Recordset

        Do Until objTables.EOF
            ' Only plain tables are kept, so views and linked tables are skipped. The names are
            ' gathered first so the schema recordset can be closed before any table is opened.
            If CStr(objTables.Fields("TABLE_TYPE").Value) = "TABLE" Then colTables.Add(CStr(objTables.Fields("TABLE_NAME").Value))
            objTables.MoveNext()
        Loop
        SafeRecordsetClose(objTables)

        For Each strTableName As String In colTables
            objRecordset = OpenReadOnlyRecordset("SELECT * FROM " & QuoteName(strTableName) & " WHERE 1 = 0")
            If objRecordset Is Nothing Then Continue For
            For Each objField As ADODB.Field In objRecordset.Fields
                If CBool(objField.Properties("ISAUTOINCREMENT").Value) Then
                    ' Example: a largest value of 41 gives COUNTER(42, 1), so the next AutoNumber
                    ' is 42. The result of RunStatement is not checked, so a failing table is
                    ' passed over.
                    RunStatement("ALTER TABLE " & QuoteName(strTableName) & " ALTER COLUMN " & QuoteName(objField.Name) & " COUNTER(" & GetNextID(strTableName, objField.Name) & ", 1)", 0, 0, True)
                End If
            Next
            SafeRecordsetClose(objRecordset)
        Next
    End Sub

End Class
