Imports System.Threading
Imports MelbeTia.Core.ADO
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes

''' <summary>
''' The data warehouse screens and the workspace backup (024) in an install layout with the
''' product's programs, the ribbon folder written as Startup writes it, a catalogue holding one
''' table definition and an active workspace, behind the licence the open trial gives.
''' </summary>
<Collection("ActiveAppSpace")>
Public Class WarehouseTests

    Private Const TABLE_NAME As String = "STANDARD_Accounts"

    Private Shared Function NewActiveWorkspace() As Workspace
        Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewAppSpace()
        Dim strSystem As String = AppSpaceFileSystem.GetSystemFolder()
        For Each strFile As String In Directory.GetFiles(InstallFolder() & "System/")
            File.Copy(strFile, strSystem & Path.GetFileName(strFile))
        Next
        StartupProcesses.CopyRibbonLocally(strSystem & "Startup.xlsb")

        ' The catalogue ships no table definitions: one is added, with its shape in the definitions database.
        Dim objConfig As ConfigDatabase = ConfigDatabase.Singleton
        objConfig.OpenConnection()
        Assert.True(objConfig.RunStatement(" INSERT INTO SYSTEM_Tables (TableName, TableType) VALUES ('" & TABLE_NAME & "', 11) ", 0, 0, True))
        objConfig.CloseConnection()
        Dim objDefinitions As ADOConnection = OpenWarehouse(AppSpaceFileSystem.GetResourcesConfigurationFolder() & "MelbeTia.Definitions.mdb")
        Assert.True(objDefinitions.RunStatement(" CREATE TABLE " & TABLE_NAME & " (AccountID COUNTER PRIMARY KEY, AccountName TEXT(255)) ", 0, 0, True))
        objDefinitions.CloseConnection()
        objAppSpace.Tables.Populate()

        Return ProcessesTests.AddActiveWorkspace(objAppSpace, "Budgets")
    End Function

    Private Shared Function WarehousePath(ByVal strFile As String) As String
        Return WorkspaceFileSystem.GetActiveWorkspaceFolder().Replace("\", "/").TrimEnd("/"c) & "/" & strFile
    End Function

    Private Shared Function OpenWarehouse(ByVal strPath As String) As ADOConnection
        Dim objConnection As New ADOConnection With {.ConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strPath, ""), .Mode = ADODB.ConnectModeEnum.adModeReadWrite}
        Assert.True(objConnection.OpenConnection())
        Return objConnection
    End Function

    ''' <summary>Waits for a form and for its Load to end: a call queued to its thread runs only once Load returns.</summary>
    Private Shared Function WaitForLoadedForm(ByVal strTypeName As String) As Form
        Dim objForm As Form = WaitForForm(strTypeName)
        Assert.True(SpinWait.SpinUntil(Function() objForm.IsHandleCreated, 10000))
        OnForm(objForm, Sub()
                        End Sub)
        Return objForm
    End Function

    ''' <summary>Answers the message box now shown with the button of that caption; returns the box's title.</summary>
    Private Shared Function Answer(ByVal strButton As String) As String
        Dim objBox As Form = WaitForForm("MessageBoxForm")
        Dim strTitle As String = objBox.Text
        OnForm(objBox, Sub() objBox.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = strButton).PerformClick())
        WaitClosed(objBox)
        Return strTitle
    End Function

    Private Shared Function ListedNames(ByVal objForm As Form) As String()
        Dim strNames As String() = Nothing
        OnForm(objForm, Sub() strNames = FindControl(Of ListView)(objForm, "lstDataWarehouses").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray)
        Return strNames
    End Function

    ''' <summary>Closes every form still open, so a failed test leaves no modal loop behind.</summary>
    Private Shared Sub CloseAll()
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToArray
            Try
                objForm.Invoke(New Action(Sub() objForm.Close()))
            Catch
            End Try
        Next
    End Sub

    <Fact>
    Public Sub AccessWarehouseIsCreatedWithItsTableTestedAndRemovedFromItsScreens()
        NewActiveWorkspace()
        Dim strPath As String = WarehousePath("Sales.mdb")
        Dim objThread As Thread = StartUiThread(Sub() Dialogs.ShowManageDataWarehouses())
        Try
            ' With no warehouse yet, the list asks for one at once.
            Dim objAdd As Form = WaitForLoadedForm("FormDataWarehouse")
            OnForm(objAdd, Sub()
                               ' The connection page of the type opens first, showing its path.
                               Assert.True(FindControl(Of TextBox)(objAdd, "txtAccessPath").Visible)
                               Dim cboType As ComboBox = FindControl(Of ComboBox)(objAdd, "cboDataWarehouseType")
                               cboType.SelectedItem = cboType.Items.Cast(Of DataWarehouseType).First(Function(t) t.value = DataWarehouseTypeEnum.MSAccess2003)
                               FindControl(Of TextBox)(objAdd, "txtName").Text = "Sales"
                               Dim lstTables As CheckedListBox = FindControl(Of CheckedListBox)(objAdd, "lstTables")
                               lstTables.SetItemChecked(lstTables.FindStringExact(TABLE_NAME), True)
                           End Sub)
            ClickLater(objAdd, "cmdOK")
            WaitClosed(objAdd)

            Dim objList As Form = WaitForLoadedForm("FormDataWarehouses")
            Assert.True(objList.Height >= objList.MinimumSize.Height)
            Assert.Equal(New String() {"Sales"}, ListedNames(objList))
            Dim objConnection As ADOConnection = OpenWarehouse(strPath)
            Assert.True(objConnection.HasTable(TABLE_NAME))
            objConnection.CloseConnection()

            ClickLater(objList, "cmdEdit")
            Dim objEdit As Form = WaitForLoadedForm("FormDataWarehouse")
            ClickLater(objEdit, "cmdTest")
            Assert.Equal("Data warehouse connected successfully.", Answer("OK"))
            ClickLater(objEdit, "cmdCancel")
            WaitClosed(objEdit)

            ClickLater(objList, "cmdRemove")
            Answer("Yes")
            Assert.True(SpinWait.SpinUntil(Function() ListedNames(objList).Length = 0, 10000))
            Assert.False(File.Exists(strPath))
            OnForm(objList, Sub() objList.Close())
            Assert.True(objThread.Join(30000))
        Finally
            CloseAll()
        End Try
        ActiveWorkspace.Singleton.DataWarehouses.Populate(Nothing, True)
        Assert.False(ActiveWorkspace.Singleton.DataWarehouses.Exists("Sales"))
    End Sub

    <Fact>
    Public Sub WarehouseWithoutANameIsRefusedAndNothingSaved()
        NewActiveWorkspace()
        Dim objDataWarehouses As DataWarehouses = ActiveWorkspace.Singleton.DataWarehouses
        Dim intFiles As Integer = Directory.GetFiles(WorkspaceFileSystem.GetActiveWorkspaceFolder()).Length
        Dim bolResult As Boolean = True
        Dim objThread As Thread = StartUiThread(Sub() bolResult = Dialogs.ShowAddDataWarehouse(objDataWarehouses, New DataWarehouse))
        Try
            Dim objForm As Form = WaitForLoadedForm("FormDataWarehouse")
            ClickLater(objForm, "cmdOK")
            Assert.Equal("Error", Answer("OK"))
            Assert.True(objForm.Visible)
            ClickLater(objForm, "cmdCancel")
            Assert.True(objThread.Join(30000))
        Finally
            CloseAll()
        End Try
        Assert.False(bolResult)
        Assert.Equal(0, objDataWarehouses.UserDefinedCount)
        Assert.Equal(intFiles, Directory.GetFiles(WorkspaceFileSystem.GetActiveWorkspaceFolder()).Length)
    End Sub

    <Fact>
    Public Sub BackupCompactsEachAccessWarehouseIntoANewFolderOfTheWorkspaceBackups()
        NewActiveWorkspace()
        Dim objDataWarehouses As DataWarehouses = ActiveWorkspace.Singleton.DataWarehouses
        Dim objDataWarehouse As New DataWarehouse With {.Name = "Sales", .DatabasePath = "Sales.mdb"}
        objDataWarehouse.DataWarehouseType.value = DataWarehouseTypeEnum.MSAccess2003
        Assert.True(objDataWarehouses.CreateDatabase(objDataWarehouse))
        Assert.True(objDataWarehouses.SaveDataWarehouse(objDataWarehouse))
        objDataWarehouses.AddDataWarehouse(objDataWarehouse)
        Assert.True(New GetDataProcess().CreateRequiredTable(objDataWarehouse, TABLE_NAME, TABLE_NAME))
        ' Rows written then mostly deleted leave free space that only a compacted copy drops.
        Dim strPath As String = WarehousePath("Sales.mdb")
        Dim objConnection As ADOConnection = OpenWarehouse(strPath)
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
            OnForm(objDialog, Sub() FindControl(Of Control)(objDialog, "fraButtons").Controls.OfType(Of Button).First(Function(b) b.Text = "Yes").PerformClick())
            Assert.True(objThread.Join(60000))
        Finally
            CloseAll()
        End Try
        Assert.True(bolResult)

        Dim strBackups As String() = Directory.GetDirectories(WorkspaceFileSystem.GetWorkspaceBackupFolder())
        Assert.Single(strBackups)
        Dim strBackup As String = Path.Combine(strBackups(0), "Sales.mdb")
        Assert.True(New FileInfo(strBackup).Length < New FileInfo(strPath).Length)
        objConnection = OpenWarehouse(strBackup)
        Assert.Equal("Sales", CStr(objConnection.OpenReadOnlyRecordset(" SELECT AccountName FROM " & TABLE_NAME).Fields("AccountName").Value))
        objConnection.CloseConnection()
    End Sub

End Class
