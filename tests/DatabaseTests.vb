Imports MelbeTia.Core.ADO

''' <summary>The databases (018, 022): ADOConnection over a real file database and the Compact program.</summary>
Public Class DatabaseTests

    ''' <summary>A new Access database in a temporary folder, made as the product makes one, with one AutoNumber table.</summary>
    Private Shared Function NewDatabase(ByVal strFileName As String) As String
        ' NewTempFolder's result is joined to the file name with no separator added, so it has to
        ' end in one already.
        Dim strPath As String = NewTempFolder() & strFileName
        ' The same connection string builder is used in OpenDatabase, so the file is created and
        ' later opened with identical settings.
        Assert.True(ADOXCatalog.CreateDatabase(ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strPath, "")))
        Dim objConnection As ADOConnection = OpenDatabase(strPath)
        ' COUNTER is Jet's AutoNumber type, and the tests below rely on ItemID starting at 1 in
        ' this new table.
        Assert.True(objConnection.RunStatement("CREATE TABLE Items (ItemID COUNTER PRIMARY KEY, ItemName TEXT(50), Enabled BIT)", 0, 0, True))
        ' The connection is closed so the caller gets a database that no connection from this
        ' helper still holds open.
        objConnection.CloseConnection()
        Return strPath
    End Function

    Private Shared Function OpenDatabase(ByVal strPath As String) As ADOConnection
        ' Read-write mode is needed because the tests add, edit and delete rows through recordsets
        ' opened on this connection.
        Dim objConnection As New ADOConnection With {.ConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strPath, ""), .Mode = ADODB.ConnectModeEnum.adModeReadWrite}
        Assert.True(objConnection.OpenConnection())
        Return objConnection
    End Function

    Private Shared Function ReadNames(ByVal objConnection As ADOConnection) As String()
        ' Rows come back in ItemID order, which is the order they were added, so tests can compare
        ' the whole array with one assertion.
        Dim objRecordset As ADODB.Recordset = objConnection.OpenReadOnlyRecordset(" SELECT * FROM Items ORDER BY ItemID ")
        Dim colNames As New List(Of String)
        Do Until objRecordset.EOF
            colNames.Add(CStr(objRecordset.Fields("ItemName").Value))
            objRecordset.MoveNext()
        Loop
        ' The recordset is closed before returning so the caller can go on using or closing the
        ' connection.
        objConnection.SafeRecordsetClose(objRecordset)
        Return colNames.ToArray
    End Function

    <Fact>
    Public Sub RowsAreWrittenReadFoundAndDeletedWithTheirAutoNumbers()
        Dim objConnection As ADOConnection = OpenDatabase(NewDatabase("Data.mdb"))
        ' No row has ItemID 0, since AutoNumbers here start at 1, so this gives an empty writable
        ' recordset to append to.
        Dim objRecordset As ADODB.Recordset = objConnection.OpenWriteRecordset(" SELECT * FROM Items WHERE ItemID = 0 ")
        Dim colIDs As New List(Of Integer)
        For Each strName As String In New String() {"First", "Second", "Third"}
            objRecordset.AddNew()
            objRecordset.Fields("ItemName").Value = strName
            objRecordset.Fields("Enabled").Value = True
            objRecordset.Update()
            ' After Update the recordset holds the new row, so reading ItemID here gets the number
            ' Jet assigned: 1, 2 and 3 for the three names.
            colIDs.Add(CInt(objRecordset.Fields("ItemID").Value))
        Next
        objConnection.SafeRecordsetClose(objRecordset)
        Assert.Equal(New Integer() {1, 2, 3}, colIDs.ToArray)
        ' The ISAUTOINCREMENT provider property shows that the COUNTER column really is an
        ' AutoNumber.
        Assert.True(CBool(objConnection.OpenWriteTable("Items").Fields("ItemID").Properties("ISAUTOINCREMENT").Value))

        ' Find moves to the matching row, and an edit there is written back.
        objRecordset = objConnection.OpenWriteRecordset(" SELECT * FROM Items ORDER BY ItemID ")
        ' A forward Find with skip 0 starts at the current row, which is the first one just after
        ' opening.
        objRecordset.Find("ItemName = 'Second'", 0, ADODB.SearchDirectionEnum.adSearchForward)
        Assert.Equal(2, CInt(objRecordset.Fields("ItemID").Value))
        objRecordset.Fields("ItemName").Value = "Second edited"
        objRecordset.Update()
        ' A forward Find that matches nothing leaves the recordset at EOF, which is why MoveFirst
        ' is needed before the Delete.
        objRecordset.Find("ItemName = 'Missing'", 0, ADODB.SearchDirectionEnum.adSearchForward)
        Assert.True(objRecordset.EOF)
        objRecordset.MoveFirst()
        ' The first row, "First" with ID 1, is deleted, so only "Second edited" and "Third"
        ' remain.
        objRecordset.Delete()
        objRecordset.Update()
        objConnection.SafeRecordsetClose(objRecordset)
        Assert.Equal(New String() {"Second edited", "Third"}, ReadNames(objConnection))

        ' Jet's DELETE * runs, and a new row never takes a used AutoNumber.
        Dim intAffected As Integer
        ' intAffected receives the number of rows the statement touched, one here.
        Assert.True(objConnection.RunStatement(" DELETE * FROM Items WHERE ItemID = 3 ", 0, intAffected, True))
        Assert.Equal(1, intAffected)
        objRecordset = objConnection.OpenWriteTable("Items")
        objRecordset.AddNew()
        objRecordset.Fields("ItemName").Value = "Fourth"
        objRecordset.Update()
        ' ID 3 was just deleted, yet the new row gets 4, not 3: AutoNumbers are not reused.
        Assert.Equal(4, CInt(objRecordset.Fields("ItemID").Value))
        objConnection.SafeRecordsetClose(objRecordset)
        ' With 4 as the highest ID ever used, GetNextID returns 5.
        Assert.Equal(5, objConnection.GetNextID("Items", "ItemID"))
        ' A failing statement yields False and a missing table yields Nothing; neither throws out
        ' of the call.
        Assert.False(objConnection.RunStatement(" DELETE * FROM NoSuchTable "))
        Assert.Null(objConnection.OpenReadOnlyTable("NoSuchTable"))
        ' The lower-case name is still found, so table lookup here ignores case.
        Assert.True(objConnection.HasTable("items"))
        Assert.False(objConnection.IsLinkedTable("Items"))
        objConnection.CloseConnection()
    End Sub

    <Fact>
    Public Sub NestedOpensCloseOnlyWithTheLastCloseAndFailuresReportErrors()
        Dim strPath As String = NewDatabase("Nested.mdb")
        Dim objConnection As ADOConnection = OpenDatabase(strPath)
        Dim objErrors As ADODB.Errors = Nothing

        ' A second open on a connection that is already open succeeds and leaves objErrors as
        ' Nothing.
        Assert.True(objConnection.OpenConnection(objErrors))
        Assert.Null(objErrors)
        ' The first close only undoes the extra open: the connection stays open and can still be
        ' read.
        objConnection.CloseConnection()
        Assert.True(objConnection.IsOpen)
        Assert.Equal(0, ReadNames(objConnection).Length)
        ' The second close matches the first open, and only now does the connection actually
        ' close.
        objConnection.CloseConnection()
        Assert.False(objConnection.IsOpen)

        objConnection.OpenConnection()
        objConnection.OpenConnection()
        ' Two opens are outstanding here, and one permanent close still shuts the connection.
        objConnection.CloseConnectionPermanently()
        Assert.False(objConnection.IsOpen)

        objConnection.ConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strPath & ".missing", "")
        ' Opening a file that does not exist fails, and the provider's errors come back through
        ' objErrors.
        Assert.False(objConnection.OpenConnection(objErrors))
        Assert.True(objErrors.Count > 0)
        Assert.False(objConnection.IsOpen)
    End Sub

    <Fact>
    Public Sub LinkedTableIsReadThroughKeptOnReopenAndDroppedAsALinkOnly()
        Dim strArchive As String = NewDatabase("Archive.mdb")
        Dim objConnection As ADOConnection = OpenDatabase(strArchive)
        ' The archive gets one row, which the current database can reach only through the link
        ' made below.
        objConnection.RunStatement(" INSERT INTO Items (ItemName) VALUES ('Archived') ")
        objConnection.CloseConnection()
        objConnection = OpenDatabase(NewDatabase("Current.mdb"))

        ' Items in the archive file is linked into Current.mdb under the local name
        ' ARCHIVED_Items.
        Assert.True(objConnection.AddLinkedAccessTable("Items", "ARCHIVED_Items", strArchive, ""))
        objConnection.CloseConnection()
        ' Closing and reopening shows that the link is stored in the database file, not just held
        ' by the open connection.
        objConnection.OpenConnection()
        Assert.True(objConnection.IsLinkedTable("ARCHIVED_Items"))
        ' The archived row is copied into the local Items through the link.
        Assert.True(objConnection.RunStatement(" INSERT INTO [Items] ([ItemName]) SELECT [ARCHIVED_Items].[ItemName] FROM [ARCHIVED_Items] ", 0, 0, True))
        ' Dropping the linked table removes only the link; the final read of the archive still
        ' finds its row.
        Assert.True(objConnection.DropTable("ARCHIVED_Items"))
        Assert.False(objConnection.HasTable("ARCHIVED_Items"))
        Assert.Equal(New String() {"Archived"}, ReadNames(objConnection))
        objConnection.CloseConnection()
        Assert.Equal(New String() {"Archived"}, ReadNames(OpenDatabase(strArchive)))
    End Sub

    <Fact>
    Public Sub WarehouseTableIsCreatedFromItsDefinitionInASqlServerCatalog()
        Dim objDefinitions As ADOConnection = OpenDatabase(NewDatabase("Definitions.mdb"))
        Dim strServer As String = NewTempFolder()
        ' The variable points at a fresh folder; after the refused open the test checks that
        ' nothing was written there.
        Environment.SetEnvironmentVariable(ADODB.Connection.SQL_SERVER_FOLDER_VARIABLE, strServer)
        Dim objWarehouse As New ADOConnection With {.ConnectionString = ConnectionStringWrapper.CreateSQLServerOLEDBConnectionString("SQLOLEDB", "server", "Warehouse", "user", "password", False)}
        ' A catalog not yet made is refused as the server's login refuses it, and nothing is left.
        Dim objErrors As ADODB.Errors = Nothing
        ' A catalog that does not exist yet is refused with the server's login-failure message.
        Assert.False(objWarehouse.OpenConnection(objErrors))
        Assert.Equal("Cannot open database ""Warehouse"" requested by the login. The login failed.", objErrors(0).Description)
        Assert.Empty(Directory.GetFiles(strServer))
        ' Once the catalog exists, the same connection string opens.
        NewSqlServerCatalog("Warehouse")
        Assert.True(objWarehouse.OpenConnection())

        ' Items_1 is built from the definition of the Access table Items, so it cannot be verified
        ' until it has been created.
        Assert.False(objWarehouse.VerifyTable(objDefinitions, "Items", "Items_1"))
        Assert.True(objWarehouse.CreateTableSQLServer(objDefinitions, "Items", "Items_1", ""))
        Assert.True(objWarehouse.VerifyTable(objDefinitions, "Items", "Items_1"))
        ' Creating a table that already exists returns False instead of replacing it.
        Assert.False(objWarehouse.CreateTableSQLServer(objDefinitions, "Items", "Items_1", ""))
        Dim objRecordset As ADODB.Recordset = objWarehouse.OpenWriteTable("Items_1")
        objRecordset.AddNew()
        objRecordset.Fields("ItemName").Value = "Cached"
        objRecordset.Update()
        ' The created table assigns ItemID by itself, starting at 1, as the Access AutoNumber did.
        Assert.Equal(1, CInt(objRecordset.Fields("ItemID").Value))
        objWarehouse.CloseConnection()
        objDefinitions.CloseConnection()
    End Sub

    <Fact>
    Public Sub CompactProgramLeavesAWorkingCopyAndReportsBadInput()
        Dim strSource As String = NewDatabase("Source.mdb")
        Dim objConnection As ADOConnection = OpenDatabase(strSource)
        For intRow As Integer = 1 To 50
            ' Rows 3 to 50 each carry 2000 extra characters, making the file much larger than the
            ' two short rows alone need.
            objConnection.RunStatement(" INSERT INTO Items (ItemName) VALUES ('Row " & intRow & If(intRow > 2, New String("x"c, 2000), "") & "') ")
        Next
        ' Deleting the bulky rows leaves only "Row 1" and "Row 2", but Jet keeps the freed space
        ' in the file until it is compacted.
        objConnection.RunStatement(" DELETE * FROM Items WHERE ItemID > 2 ")
        objConnection.CloseConnection()
        Dim strLockFile As String = Path.ChangeExtension(strSource, ".ldb")
        ' A leftover .ldb lock file is planted; after a successful run it must be gone.
        File.WriteAllText(strLockFile, "stale")
        ' The test itself does not create the Compacted subfolder before running the program.
        Dim strDestination As String = NewTempFolder() & "Compacted/Source.mdb"
        Dim strCompact As String = InstallFolder() & "System/MelbeTia.Compact.exe"

        ' Both paths are quoted, so each stays one argument even if it contains spaces; exit code
        ' 0 is success.
        Assert.Equal(0, RunProgram(strCompact, """" & strSource & """ """ & strDestination & """"))
        Assert.False(File.Exists(strLockFile))
        ' The copy is smaller than the source because the space of the deleted rows is reclaimed.
        Assert.True(New FileInfo(strDestination).Length < New FileInfo(strSource).Length)
        objConnection = OpenDatabase(strDestination)
        Assert.Equal(New String() {"Row 1", "Row 2"}, ReadNames(objConnection))
        objConnection.CloseConnection()

        ' A missing source and a wrong argument count: exit codes are the result's low byte on this system.
        Assert.Equal(MelbeTia.Compact.CompactDatabaseResultEnum.SourceFileNotFound And &HFF, RunProgram(strCompact, """" & strSource & ".missing"" """ & strDestination & """"))
        ' Masking with &HFF compares only the low byte of the result, for example a result of
        ' &H102 is expected as exit code 2.
        Assert.Equal(MelbeTia.Compact.CompactDatabaseResultEnum.BadCommandLine And &HFF, RunProgram(strCompact, """" & strSource & """"))
    End Sub

End Class
