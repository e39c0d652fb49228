Imports System.Threading
Imports MelbeTia.Core.ADO
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes

''' <summary>
''' The data warehouse screens and the workspace backup (024) in an install layout with the
''' product's programs, the ribbon folder written as Startup writes it, the shipped table
''' catalogue and an active workspace, behind the licence the open trial gives.
''' </summary>
<Collection("ActiveAppSpace")>
Public Class WarehouseTests

    ''' <summary>
    ''' The table each test ticks in the catalogue list and then looks for in the warehouse.
    ''' FindStringExact must find it; otherwise it returns -1, and SetItemChecked(-1) throws rather
    ''' than leaving the list unticked.
    ''' </summary>
    Private Const TABLE_NAME As String = "STANDARD_Accounts"

    ''' <summary>
    ''' Builds a fresh app space and copies every file of the install's System folder into that app
    ''' space's system folder. It then writes the ribbon from the copied Startup.xlsb and adds the
    ''' active workspace "Budgets". The copy must come first because CopyRibbonLocally reads
    ''' Startup.xlsb from the system folder. File.Copy is called without overwrite, so a file
    ''' already there under the same name throws.
    ''' </summary>
    Private Shared Function NewActiveWorkspace() As Workspace
        Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewAppSpace()
        Dim strSystem As String = AppSpaceFileSystem.GetSystemFolder()
        For Each strFile As String In Directory.GetFiles(InstallFolder() & "System/")
            File.Copy(strFile, strSystem & Path.GetFileName(strFile))
        Next
        StartupProcesses.CopyRibbonLocally(strSystem & "Startup.xlsb")

        Return ProcessesTests.AddActiveWorkspace(objAppSpace, "Budgets")
    End Function

    ''' <summary>
    ''' Turns backslashes into slashes and trims trailing slashes so that exactly one "/" joins
    ''' folder and file. For example, "C:\ws\Budgets\" and "Sales.mdb" give
    ''' "C:/ws/Budgets/Sales.mdb".
    ''' </summary>
    Private Shared Function WarehousePath(ByVal strFile As String) As String
        Return WorkspaceFileSystem.GetActiveWorkspaceFolder().Replace("\", "/").TrimEnd("/"c) & "/" & strFile
    End Function

    ''' <summary>
    ''' Opens the .mdb read-write through an Access 2003 OLE DB connection string. The assertion
    ''' stops the test at once if the file cannot be opened, and the caller must close the
    ''' connection.
    ''' </summary>
    Private Shared Function OpenWarehouse(ByVal strPath As String) As ADOConnection
        Dim objConnection As New ADOConnection With {.ConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strPath, ""), .Mode = ADODB.ConnectModeEnum.adModeReadWrite}
        Assert.True(objConnection.OpenConnection())
        Return objConnection
    End Function

    ''' <summary>Answers the message box now shown with the button of that caption; returns the box's title.</summary>
    Private Shared Function Answer(ByVal strButton As String) As String
        ' Blocks until a message box is up. The title is read here, before the click, because the
        ' box closes once it is answered.
        Dim objBox As Form = WaitForForm("MessageBoxForm")
        Dim strTitle As String = objBox.Text
        ' Captions are compared with "&" mnemonic markers removed, so "&Yes" matches "Yes". First
        ' throws when no button has the caption, which fails the test.
        OnForm(objBox, Sub() objBox.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = strButton).PerformClick())
        ' Waiting for the close keeps the next WaitForForm from finding this same box again.
        WaitClosed(objBox)
        Return strTitle
    End Function

    Private Shared Function ListedNames(ByVal objForm As Form) As String()
        Dim strNames As String() = Nothing
        ' The warehouse name is taken from SubItems(1), the second column of each row; the first
        ' column is not read.
        OnForm(objForm, Sub() strNames = FindControl(Of ListView)(objForm, "lstDataWarehouses").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray)
        Return strNames
    End Function

    ''' <summary>Closes every form still open, so a failed test leaves no modal loop behind.</summary>
    Private Shared Sub CloseAll()
        ' ToArray takes a snapshot, since closing forms changes Application.OpenForms while the
        ' loop runs. Each Close is invoked on that form's own thread. Any exception is swallowed
        ' so that one form that cannot be closed does not stop the rest from closing.
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToArray
            Try
                objForm.Invoke(New Action(Sub() objForm.Close()))
            Catch
            End Try
        Next
    End Sub

    <Fact>
    Public Sub AccessWarehouseIsCreatedWithItsTableTestedAndRemovedFromItsScreens()
        ' Walks the whole life of an Access warehouse through the screens: add it, check its file
        ' has the table, test the connection, remove it. It then checks that the file is gone and
        ' that a reloaded collection no longer has the name.
        NewActiveWorkspace()
        Dim strPath As String = WarehousePath("Sales.mdb")
        ' The manage dialog runs modally on a thread of its own, so this thread can drive its
        ' forms. The thread is joined once the list form is closed.
        Dim objThread As Thread = StartUiThread(Sub() Dialogs.ShowManageDataWarehouses())
        Try
            ' With no warehouse yet, the list asks for one at once.
            Dim objAdd As Form = WaitForForm("FormDataWarehouse")
            OnForm(objAdd, Sub()
                               ' The connection page of the type opens first, showing its path.
                               Assert.True(FindControl(Of TextBox)(objAdd, "txtAccessPath").Visible)
                               Dim cboType As ComboBox = FindControl(Of ComboBox)(objAdd, "cboDataWarehouseType")
                               ' First throws if the type list offers no Access 2003 entry.
                               cboType.SelectedItem = cboType.Items.Cast(Of DataWarehouseType).First(Function(t) t.value = DataWarehouseTypeEnum.MSAccess2003)
                               FindControl(Of TextBox)(objAdd, "txtName").Text = "Sales"
                               Dim lstTables As CheckedListBox = FindControl(Of CheckedListBox)(objAdd, "lstTables")
                               lstTables.SetItemChecked(lstTables.FindStringExact(TABLE_NAME), True)
                           End Sub)
            ClickLater(objAdd, "cmdOK")
            WaitClosed(objAdd)

            Dim objList As Form = WaitForForm("FormDataWarehouses")
            ' The list form must open at no less than its minimum height.
            Assert.True(objList.Height >= objList.MinimumSize.Height)
            ' Exactly one row, named "Sales", shows that the add screen saved a single warehouse.
            Assert.Equal(New String() {"Sales"}, ListedNames(objList))
            Dim objConnection As ADOConnection = OpenWarehouse(strPath)
            Assert.True(objConnection.HasTable(TABLE_NAME))
            ' The connection is closed here, before the remove step deletes the file.
            objConnection.CloseConnection()

            ClickLater(objList, "cmdEdit")
            Dim objEdit As Form = WaitForForm("FormDataWarehouse")
            ClickLater(objEdit, "cmdTest")
            ' The box's title carries the outcome, so comparing it checks that the connection test
            ' succeeded.
            Assert.Equal("Data warehouse connected successfully.", Answer("OK"))
            ' Cancel leaves the warehouse as it was, so the remove below still finds it.
            ClickLater(objEdit, "cmdCancel")
            WaitClosed(objEdit)

            ClickLater(objList, "cmdRemove")
            Answer("Yes")
            ' The list is polled for up to 10 s instead of being read once, because the row may
            ' disappear only after the confirmation box has closed.
            Assert.True(SpinWait.SpinUntil(Function() ListedNames(objList).Length = 0, 10000))
            ' Removing an Access warehouse also deletes its .mdb file.
            Assert.False(File.Exists(strPath))
            OnForm(objList, Sub() objList.Close())
            ' Closing the list ends the modal dialog; the join asserts that the UI thread finishes
            ' within 30 s.
            Assert.True(objThread.Join(30000))
        Finally
            ' Runs even when an assertion fails, so no modal loop is left open for the next test
            ' of the collection.
            CloseAll()
        End Try
        ' The collection is repopulated after the screens have closed, so the name check reads the
        ' collection afresh instead of whatever the screens held.
        ActiveWorkspace.Singleton.DataWarehouses.Populate(Nothing, True)
        Assert.False(ActiveWorkspace.Singleton.DataWarehouses.Exists("Sales"))
    End Sub

    ''' <summary>
    ''' A MariaDB server of its own for a MySQL warehouse: a new data folder, a free port on
    ''' 127.0.0.1, a database and a user with a password; stopped and its folder removed at the end.
    ''' </summary>
    Private NotInheritable Class MariaDBServer
        Implements IDisposable

        ''' <summary>
        ''' Found by binding port 0 on the loopback address, reading the port the OS assigned, then
        ''' releasing it before the server binds it.
        ''' </summary>
        Public ReadOnly Port As Integer
        ''' <summary>
        ''' The folder path is joined directly to names such as "data" and "sock", so it must end in
        ''' a separator.
        ''' </summary>
        Private ReadOnly m_strFolder As String = NewTempFolder()
        Private ReadOnly m_objServer As Process

        ''' <summary>
        ''' The constructor picks a port, initialises a data folder, and starts the server on
        ''' loopback only. It then waits until root can query it over the socket, and only then
        ''' creates the database and the user.
        ''' </summary>
        Public Sub New(ByVal strDatabase As String, ByVal strUser As String, ByVal strPassword As String)
            Dim objListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            objListener.Start()
            Port = CType(objListener.LocalEndpoint, Net.IPEndPoint).Port
            objListener.Stop()
            ' --user names the account the server runs as, which root (as in CI) must give.
            Dim strOptions As String = "--no-defaults --datadir=" & m_strFolder & "data --user=" & Environment.UserName
            ' Normal root authentication lets the root client calls below log in over the socket
            ' whatever account the test runs under.
            Assert.NotNull(Run("mariadb-install-db", strOptions & " --auth-root-authentication-method=normal --skip-test-db"))
            ' The socket, pid file and error log all sit in the temp folder, so Dispose's
            ' recursive delete removes them with the data.
            m_objServer = Process.Start(New ProcessStartInfo("/usr/sbin/mariadbd", strOptions & " --port=" & Port & " --bind-address=127.0.0.1 --socket=" & m_strFolder & "sock --pid-file=" & m_strFolder & "pid --log-error=" & m_strFolder & "error.log") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            ' Both redirected streams are drained asynchronously so that a full pipe cannot block
            ' the server.
            m_objServer.BeginOutputReadLine()
            m_objServer.BeginErrorReadLine()
            ' Run returns Nothing until the server accepts a client, so this polls for up to 60 s.
            Assert.True(SpinWait.SpinUntil(Function() Run("mariadb", "--no-defaults -S " & m_strFolder & "sock -u root -e ""SELECT 1""") IsNot Nothing, 60000))
            ' The user is granted every privilege on that one database only, as an account at
            ' localhost.
            Client("CREATE DATABASE " & strDatabase & "; CREATE USER '" & strUser & "'@'localhost' IDENTIFIED BY '" & strPassword & "'; GRANT ALL ON " & strDatabase & ".* TO '" & strUser & "'@'localhost'")
        End Sub

        ''' <summary>Runs SQL in the mariadb client as the server's root: its output, a line a row.</summary>
        Public Function Client(ByVal strSQL As String) As String
            ' -N drops column headers, so the output holds only rows. The SQL is wrapped in double
            ' quotes on the command line, so it cannot itself contain a double quote.
            Dim strOutput As String = Run("mariadb", "--no-defaults -S " & m_strFolder & "sock -u root -N -e """ & strSQL & """")
            Assert.NotNull(strOutput)
            ' Trim removes the trailing newline, so a one-row result compares equal to its value
            ' and an empty result gives "".
            Return strOutput.Trim
        End Function

        ''' <summary>A program's standard output, or Nothing when it fails.</summary>
        Private Shared Function Run(ByVal strProgram As String, ByVal strArguments As String) As String
            ' Standard error is drained asynchronously and discarded. Standard output is read to
            ' the end before WaitForExit, so neither pipe can fill and stall the child.
            Using objProcess As Process = Process.Start(New ProcessStartInfo(strProgram, strArguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                objProcess.BeginErrorReadLine()
                Dim strOutput As String = objProcess.StandardOutput.ReadToEnd
                objProcess.WaitForExit()
                Return If(objProcess.ExitCode = 0, strOutput, Nothing)
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Waiting for the killed server to exit before the recursive delete keeps its files
            ' from still being held open.
            m_objServer.Kill()
            m_objServer.WaitForExit()
            Directory.Delete(m_strFolder, True)
        End Sub
    End Class

    <Fact>
    Public Sub MySqlWarehouseOnAMariaDBServerIsAddedTestedAndItsTableDroppedFromItsScreens()
        ' Same flow as the Access test, but against a real MariaDB server through ODBC. It also
        ' checks that saving with the table unticked drops it, and that removal drops only the
        ' warehouse's own tables.
        NewActiveWorkspace()
        ' unixODBC finds the driver that MySQL.ini lists among the project's driver entries.
        Environment.SetEnvironmentVariable("ODBCSYSINI", Path.GetFullPath(InstallFolder() & "../stubs/odbc"))
        ' Using stops the server and deletes its folder even when the test fails; the inner
        ' Finally closes the forms first.
        Using objServer As New MariaDBServer("warehouse", "budget", "secret")
            Dim objThread As Thread = StartUiThread(Sub() Dialogs.ShowManageDataWarehouses())
            Try
                Dim objAdd As Form = WaitForForm("FormDataWarehouse")
                OnForm(objAdd, Sub()
                                   Dim cboType As ComboBox = FindControl(Of ComboBox)(objAdd, "cboDataWarehouseType")
                                   cboType.SelectedItem = cboType.Items.Cast(Of DataWarehouseType).First(Function(t) t.value = DataWarehouseTypeEnum.MySQL)
                                   ' The MySQL page offers the driver and the port of MySQL.ini.
                                   Assert.Equal("MariaDB Unicode", FindControl(Of ComboBox)(objAdd, "cboMySQLOdbcDriverName").Text)
                                   Dim txtPort As TextBox = FindControl(Of TextBox)(objAdd, "txtMySQLPortNumber")
                                   ' The default of 3306 is checked before being replaced by the
                                   ' server's free port.
                                   Assert.Equal("3306", txtPort.Text)
                                   txtPort.Text = objServer.Port.ToString
                                   FindControl(Of TextBox)(objAdd, "txtMySQLServerName").Text = "127.0.0.1"
                                   FindControl(Of TextBox)(objAdd, "txtMySQLDatabaseName").Text = "warehouse"
                                   FindControl(Of TextBox)(objAdd, "txtMySQLUserName").Text = "budget"
                                   FindControl(Of TextBox)(objAdd, "txtMySQLPassword").Text = "secret"
                                   FindControl(Of TextBox)(objAdd, "txtName").Text = "Sales"
                                   Dim lstTables As CheckedListBox = FindControl(Of CheckedListBox)(objAdd, "lstTables")
                                   lstTables.SetItemChecked(lstTables.FindStringExact(TABLE_NAME), True)
                               End Sub)
                ClickLater(objAdd, "cmdOK")
                WaitClosed(objAdd)
                Dim objList As Form = WaitForForm("FormDataWarehouses")
                ' Client returns one table per line, so equality means the warehouse holds exactly
                ' this one table.
                Assert.Equal(TABLE_NAME, objServer.Client("SHOW TABLES FROM warehouse"))

                ClickLater(objList, "cmdEdit")
                Dim objEdit As Form = WaitForForm("FormDataWarehouse")
                ClickLater(objEdit, "cmdTest")
                Assert.Equal("Data warehouse connected successfully.", Answer("OK"))
                OnForm(objEdit, Sub() FindControl(Of TextBox)(objEdit, "txtMySQLPassword").Text = "wrong")
                ClickLater(objEdit, "cmdTest")
                ' The same warehouse with a wrong password must report failure, so the earlier
                ' success came from the credentials.
                Assert.Equal("Errors occurred testing data warehouse connection.", Answer("OK"))
                ' Unticked and saved (going on with no table left), the table is dropped.
                OnForm(objEdit, Sub()
                                    ' The right password is restored first so that the save can
                                    ' reach the server and drop the table.
                                    FindControl(Of TextBox)(objEdit, "txtMySQLPassword").Text = "secret"
                                    Dim lstTables As CheckedListBox = FindControl(Of CheckedListBox)(objEdit, "lstTables")
                                    lstTables.SetItemChecked(lstTables.FindStringExact(TABLE_NAME), False)
                                End Sub)
                ClickLater(objEdit, "cmdOK")
                Answer("No")
                WaitClosed(objEdit)
                ' Empty output means the database has no tables left.
                Assert.Equal("", objServer.Client("SHOW TABLES FROM warehouse"))

                ' Removing the warehouse drops its tables; another table of the database stays.
                objServer.Client("CREATE TABLE warehouse." & TABLE_NAME & " (AccountID INT); CREATE TABLE warehouse.Other (ID INT)")
                ClickLater(objList, "cmdRemove")
                Answer("Yes")
                Assert.True(SpinWait.SpinUntil(Function() ListedNames(objList).Length = 0, 10000))
                Assert.Equal("Other", objServer.Client("SHOW TABLES FROM warehouse"))
                OnForm(objList, Sub() objList.Close())
                Assert.True(objThread.Join(30000))
            Finally
                CloseAll()
            End Try
        End Using
    End Sub

    ''' <summary>A SQL Server warehouse added with an ODBC driver, then an OLE DB provider, of SQLServer.ini: its table is made in the server's catalog.</summary>
    <Theory>
    <InlineData("SQL Server")>
    <InlineData("SQLOLEDB")>
    Public Sub SqlServerWarehouseIsAddedWithADriverOfTheShippedList(ByVal strDriver As String)
        NewActiveWorkspace()
        ' The SQL Server stand-in keeps each catalog as a file of its folder; the catalog is there already.
        Environment.SetEnvironmentVariable(ADODB.Connection.SQL_SERVER_FOLDER_VARIABLE, NewTempFolder())
        NewSqlServerCatalog("Warehouse")
        Dim objDataWarehouses As DataWarehouses = ActiveWorkspace.Singleton.DataWarehouses
        Dim bolResult As Boolean
        ' The dialog's Boolean result is captured in the lambda and read only after Join, once the
        ' thread has ended.
        Dim objThread As Thread = StartUiThread(Sub() bolResult = Dialogs.ShowAddDataWarehouse(objDataWarehouses, New DataWarehouse))
        Try
            Dim objForm As Form = WaitForForm("FormDataWarehouse")
            OnForm(objForm, Sub()
                                Dim cboType As ComboBox = FindControl(Of ComboBox)(objForm, "cboDataWarehouseType")
                                cboType.SelectedItem = cboType.Items.Cast(Of DataWarehouseType).First(Function(t) t.value = DataWarehouseTypeEnum.MSSQLServer)
                                Dim cboDriver As ComboBox = FindControl(Of ComboBox)(objForm, "cboSQLServerODBCDriverName")
                                cboDriver.SelectedItem = strDriver
                                ' Setting SelectedItem to a value not in the list leaves the
                                ' selection unchanged, so this checks that the shipped list offers
                                ' the driver.
                                Assert.Equal(strDriver, cboDriver.Text)
                                FindControl(Of TextBox)(objForm, "txtSQLServerServerName").Text = "localhost"
                                FindControl(Of TextBox)(objForm, "txtSQLServerDatabaseName").Text = "Warehouse"
                                FindControl(Of TextBox)(objForm, "txtSQLServerUserName").Text = "budget"
                                FindControl(Of TextBox)(objForm, "txtName").Text = "Sales"
                                Dim lstTables As CheckedListBox = FindControl(Of CheckedListBox)(objForm, "lstTables")
                                lstTables.SetItemChecked(lstTables.FindStringExact(TABLE_NAME), True)
                            End Sub)
            ClickLater(objForm, "cmdOK")
            Assert.True(objThread.Join(30000))
        Finally
            CloseAll()
        End Try
        ' Checked after the dialog has closed: the add reports True, the chosen driver is stored,
        ' and a fresh connection finds the table.
        Assert.True(bolResult)
        Dim objDataWarehouse As DataWarehouse = objDataWarehouses.ItemByName("Sales")
        Assert.Equal(strDriver, objDataWarehouse.ODBCDriverName)
        Assert.True(objDataWarehouse.OpenConnection())
        Assert.True(objDataWarehouse.GetConnection.HasTable(TABLE_NAME))
        objDataWarehouse.CloseConnection()
    End Sub

    <Fact>
    Public Sub WarehouseWithoutANameIsRefusedAndNothingSaved()
        NewActiveWorkspace()
        Dim objDataWarehouses As DataWarehouses = ActiveWorkspace.Singleton.DataWarehouses
        ' The file count before the dialog opens, compared at the end to show that no file was
        ' written.
        Dim intFiles As Integer = Directory.GetFiles(WorkspaceFileSystem.GetActiveWorkspaceFolder()).Length
        ' Starts as True so that the False assertion proves the dialog returned False, not that
        ' the value was left at its default.
        Dim bolResult As Boolean = True
        Dim objThread As Thread = StartUiThread(Sub() bolResult = Dialogs.ShowAddDataWarehouse(objDataWarehouses, New DataWarehouse))
        Try
            Dim objForm As Form = WaitForForm("FormDataWarehouse")
            ClickLater(objForm, "cmdOK")
            ' OK with no name raises an "Error" box, and the form stays open behind it.
            Assert.Equal("Error", Answer("OK"))
            Assert.True(objForm.Visible)
            ClickLater(objForm, "cmdCancel")
            Assert.True(objThread.Join(30000))
        Finally
            CloseAll()
        End Try
        Assert.False(bolResult)
        ' No user-defined warehouse is added to the collection.
        Assert.Equal(0, objDataWarehouses.UserDefinedCount)
        Assert.Equal(intFiles, Directory.GetFiles(WorkspaceFileSystem.GetActiveWorkspaceFolder()).Length)
    End Sub

    <Fact>
    Public Sub BackupCompactsEachAccessWarehouseIntoANewFolderOfTheWorkspaceBackups()
        ' Builds an Access warehouse in code without the screens, bloats its file, runs a manual
        ' backup, then checks the copy is smaller and still holds the data.
        NewActiveWorkspace()
        Dim objDataWarehouses As DataWarehouses = ActiveWorkspace.Singleton.DataWarehouses
        Dim objDataWarehouse As New DataWarehouse With {.Name = "Sales", .DatabasePath = "Sales.mdb"}
        objDataWarehouse.DataWarehouseType.value = DataWarehouseTypeEnum.MSAccess2003
        ' The database file is created first, then the definition is saved and added to the
        ' collection, and finally the required table is made in it.
        Assert.True(objDataWarehouses.CreateDatabase(objDataWarehouse))
        Assert.True(objDataWarehouses.SaveDataWarehouse(objDataWarehouse))
        objDataWarehouses.AddDataWarehouse(objDataWarehouse)
        Assert.True(New GetDataProcess().CreateRequiredTable(objDataWarehouse, TABLE_NAME, TABLE_NAME))
        ' Rows written then mostly deleted leave free space that only a compacted copy drops.
        Dim strPath As String = WarehousePath("Sales.mdb")
        Dim objConnection As ADOConnection = OpenWarehouse(strPath)
        ' Row 1 holds "Sales" and rows 2 to 40 hold 250 "x" each. Deleting AccountID > 1 then
        ' leaves only the first row, assuming the first insert got ID 1. That frees the space of
        ' 39 rows of 250 characters.
        For intRow As Integer = 1 To 40
            objConnection.RunStatement(" INSERT INTO " & TABLE_NAME & " (AccountName) VALUES ('" & If(intRow = 1, "Sales", New String("x"c, 250)) & "') ")
        Next
        objConnection.RunStatement(" DELETE * FROM " & TABLE_NAME & " WHERE AccountID > 1 ")
        objConnection.CloseConnection()

        ' A manual backup asks first; Yes backs up.
        Dim bolResult As Boolean
        Dim objThread As Thread = StartUiThread(Sub() bolResult = New BackupProcessor().BackupWorkspace(BackupWorkspaceModeEnum.Manual))
        Try
            Dim objDialog As Form = WaitForForm("CustomDialogForm")
            ' The Yes button sits inside fraButtons. Its caption is matched exactly, with no "&"
            ' removed.
            OnForm(objDialog, Sub() FindControl(Of Control)(objDialog, "fraButtons").Controls.OfType(Of Button).First(Function(b) b.Text = "Yes").PerformClick())
            Assert.True(objThread.Join(60000))
        Finally
            CloseAll()
        End Try
        Assert.True(bolResult)

        Dim strBackups As String() = Directory.GetDirectories(WorkspaceFileSystem.GetWorkspaceBackupFolder())
        ' The workspace is new, so the backup must have made exactly one folder.
        Assert.Single(strBackups)
        Dim strBackup As String = Path.Combine(strBackups(0), "Sales.mdb")
        ' Being smaller than the source shows the copy was compacted rather than copied as it was.
        Assert.True(New FileInfo(strBackup).Length < New FileInfo(strPath).Length)
        objConnection = OpenWarehouse(strBackup)
        ' The one row kept must read back from the backup copy.
        Assert.Equal("Sales", CStr(objConnection.OpenReadOnlyRecordset(" SELECT AccountName FROM " & TABLE_NAME).Fields("AccountName").Value))
        objConnection.CloseConnection()
    End Sub

End Class
