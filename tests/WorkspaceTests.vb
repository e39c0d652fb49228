Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

''' <summary>
''' The workspace data layer (007): ActiveWorkspace over a workspace made from the shipped template
''' database in a fresh install layout, loaded as the workspace screens load it.
''' </summary>
Public Class WorkspaceTests

    ''' <summary>
    ''' A fresh system folder holding a copy of the built Resources, and a workspace in it made
    ''' active: its files copied from the template folder, then loaded as setting it active does.
    ''' </summary>
    Private Shared Function NewActiveWorkspace() As ActiveWorkspace
        ' Each call builds a new installation, so the files each test writes stay apart. The
        ' ActiveWorkspace it returns is still the shared Singleton, which is why its memory is
        ' cleared below.
        Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewInstallation()
        ' With bolInstall:=False the helper leaves the workspace folder without its files, so the
        ' loop below fills it from the template folder.
        Dim objWorkspace As Workspace = ProcessesTests.NewWorkspace(objAppSpace, "Budgets", bolActive:=True, bolInstall:=False)
        Dim strFolder As String = WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace)
        For Each strFile As String In Directory.GetFiles(AppSpaceFileSystem.GetWorkspaceSystemFilesResourceFolder())
            ' The folder and file name are joined with no separator, so GetWorkspaceFolder must
            ' return a path ending in one. File.Copy without overwrite throws if a file is already
            ' there, so the folder must start empty.
            File.Copy(strFile, strFolder & Path.GetFileName(strFile))
        Next

        Dim objActiveWorkspace As ActiveWorkspace = ActiveWorkspace.Singleton
        ' The Singleton is shared by every test, so all cached state is cleared before loading.
        ' Otherwise collections left by an earlier test would be checked instead of the copied
        ' template.
        objActiveWorkspace.ClearMemory(True, True, True, True, True)
        With objActiveWorkspace
            Assert.True(.WorkspaceInfos.Populate())
            ' Checking the product name confirms that the infos were read from the copied template
            ' database.
            Assert.Equal("BudgetLink", .WorkspaceInfos.DatabaseProduct)
            ' The options are read before they are written back, so the write stores what the
            ' database already held and not unset values.
            .WorkspaceOptions.ReadFromDatabase()
            .WorkspaceOptions.WriteToDatabase()
            .UserOptions.Populate()
            .FourWeeklyPeriodsSettings.Populate()
            ' This runs after both the workspace and user options are loaded, following the load
            ' order used when a workspace is set active.
            .EffectiveOptions.CacheOptions()
            .DataWarehouses.Populate()
            .Currencies.Populate()
            .DataFiles.Populate()
            .Versions.Populate()
        End With
        Return objActiveWorkspace
    End Function

    <Fact>
    Public Sub DataFileIsAddedSavedReadBackAndRemoved()
        Dim objDataFiles As DataFiles = NewActiveWorkspace().DataFiles

        ' The file is saved before it is added, and the assert below expects the save to give it
        ' an ID above zero.
        Dim objDataFile As DataFile = objDataFiles.CreateNewDataFile()
        objDataFile.DataFileName = "Acme Pty Ltd"
        objDataFile.DatafilePath = "C:\Data\Acme.myo"
        Assert.True(objDataFiles.SaveDataFile(objDataFile))
        objDataFiles.AddDataFile(objDataFile)
        Assert.True(objDataFile.DataFileID > 0)

        ' Populate reloads from the database, so the read-back checks what was stored and not the
        ' object added in memory.
        objDataFiles.Populate()
        Dim objReadBack As DataFile = objDataFiles.ItemByName("Acme Pty Ltd")
        Assert.Equal(objDataFile.DataFileID, objReadBack.DataFileID)
        Assert.Equal("C:\Data\Acme.myo", objReadBack.DatafilePath)
        ' The only data file in the workspace is expected to come back as Master.
        Assert.True(objReadBack.Master)

        objDataFiles.RemoveDataFile(objReadBack)
        objDataFiles.Populate()
        ' A count of zero after one add and one remove means the template ships with no data
        ' files.
        Assert.Equal(0, objDataFiles.Count)
    End Sub

    <Fact>
    Public Sub FirstDataFileMovedUpKeepsItsPlace()
        Dim objDataFiles As DataFiles = NewActiveWorkspace().DataFiles
        For Each strName As String In {"Acme Pty Ltd", "Bravo Pty Ltd"}
            Dim objDataFile As DataFile = objDataFiles.CreateNewDataFile()
            objDataFile.DataFileName = strName
            Assert.True(objDataFiles.SaveDataFile(objDataFile))
            objDataFiles.AddDataFile(objDataFile)
        Next

        ' Moving the first item up returns False, and ItemByOrder (zero-based) shows the order
        ' unchanged.
        Assert.False(objDataFiles.MoveDataFileUp(objDataFiles.ItemByName("Acme Pty Ltd")))
        Assert.Equal("Acme Pty Ltd", objDataFiles.ItemByOrder(0).DataFileName)
        Assert.Equal("Bravo Pty Ltd", objDataFiles.ItemByOrder(1).DataFileName)
    End Sub

    <Fact>
    Public Sub DataFilesReportWhetherTheyLoaded()
        Dim objDataFiles As DataFiles = NewActiveWorkspace().DataFiles
        Dim objEvents As New MelbeTia.Core.ScrollingProgressEvents
        Dim bolReported As New List(Of Boolean)
        ' Each success-or-failure report from Populate is recorded in order, so the test can check
        ' how many were raised and their values.
        AddHandler objEvents.AppendProgressTextSuccessOrFailureEvent.EventRaised, Sub(sender, e) bolReported.Add(e.Value)
        objDataFiles.Populate(objEvents)
        ' One Populate of a readable table raises exactly one report, True.
        Assert.Equal({True}, bolReported)

        Dim objDatabase As WorkspaceDatabase = WorkspaceDatabase.Singleton
        ' The connection is opened for the statement and closed again before Populate, which does
        ' its own reading.
        objDatabase.OpenConnection()
        ' Dropping the table makes the next load fail. Populate is expected to report False rather
        ' than throw.
        Assert.True(objDatabase.RunStatement("DROP TABLE SYSTEM_Companies", 0, 0, True))
        objDatabase.CloseConnection()
        bolReported.Clear()
        objDataFiles.Populate(objEvents)
        Assert.Equal({False}, bolReported)
    End Sub

    <Fact>
    Public Sub DataWarehouseIsAddedSavedReadBackAndRemoved()
        Dim objDataWarehouses As DataWarehouses = NewActiveWorkspace().DataWarehouses

        Dim objDataWarehouse As New DataWarehouse
        objDataWarehouse.Name = "Sales"
        objDataWarehouse.DataWarehouseType.value = DataWarehouseTypeEnum.MSAccess2003
        ' CreateDatabase makes the database file before the warehouse is saved, and the file's
        ' existence is checked at its effective path below.
        Assert.True(objDataWarehouses.CreateDatabase(objDataWarehouse))
        Assert.True(objDataWarehouses.SaveDataWarehouse(objDataWarehouse))
        objDataWarehouses.AddDataWarehouse(objDataWarehouse)
        Assert.True(File.Exists(objDataWarehouse.GetEffectiveDatabasePath()))

        objDataWarehouses.Populate()
        Dim objReadBack As DataWarehouse = objDataWarehouses.ItemByName("Sales")
        Assert.Equal(objDataWarehouse.ID, objReadBack.ID)
        Assert.Equal(DataWarehouseTypeEnum.MSAccess2003, objReadBack.DataWarehouseType.value)

        objDataWarehouses.RemoveDataWarehouse(objReadBack)
        ' Removing the warehouse also deletes its database file, not only its row.
        Assert.False(File.Exists(objDataWarehouse.GetEffectiveDatabasePath()))
        objDataWarehouses.Populate()
        Assert.False(objDataWarehouses.Exists("Sales"))
    End Sub

    <Fact>
    Public Sub CurrencyIsAddedSavedReadBackAndRemoved()
        Dim objCurrencies As SystemCurrencies = NewActiveWorkspace().Currencies

        ' The workspace's Default currency has no code until the user gives it one, as its screen does.
        Dim objDefault As SystemCurrency = objCurrencies.ItemByName("Default")
        ' The new code is saved first. RenameCurrency is then given the old code "" and the new
        ' code "AUD", and the Assert.Same shows that the code lookup returns this same object.
        objDefault.CurrencyCode = "AUD"
        Assert.True(objCurrencies.SaveCurrency(objDefault))
        objCurrencies.RenameCurrency(objDefault, "Default", "Default", "", "AUD")
        Assert.Same(objDefault, objCurrencies.ItemByCode("AUD"))

        ' CreateNewCurrency is called on the class, not on the collection, so the new currency is
        ' added to the collection separately after it is saved.
        Dim objCurrency As SystemCurrency = SystemCurrencies.CreateNewCurrency()
        objCurrency.CurrencyName = "Euro"
        objCurrency.CurrencyCode = "EUR"
        objCurrency.CurrencySymbol = "€"
        Assert.True(objCurrencies.SaveCurrency(objCurrency))
        objCurrencies.AddCurrency(objCurrency)

        objCurrencies.Populate()
        Dim objReadBack As SystemCurrency = objCurrencies.ItemByCode("EUR")
        Assert.Equal(objCurrency.CurrencyID, objReadBack.CurrencyID)
        Assert.Equal("€", objReadBack.CurrencySymbol)

        objCurrencies.RemoveCurrency(objReadBack)
        objCurrencies.Populate()
        Assert.False(objCurrencies.ExistsByCode("EUR"))
    End Sub

    <Fact>
    Public Sub VersionIsAddedSavedReadBackAndRemoved()
        Dim objVersions As Versions = NewActiveWorkspace().Versions

        Dim objVersion As MelbeTia.Data.Workspace.Version = objVersions.CreateNewBudgetVersion()
        objVersion.VersionName = "Budget 2027"
        objVersion.VersionDescription = "Next year"
        Assert.True(objVersions.SaveVersion(objVersion))
        objVersions.AddVersion(objVersion)

        objVersions.Populate()
        Dim objReadBack As MelbeTia.Data.Workspace.Version = objVersions.DefinedItemByName("Budget 2027")
        Assert.Equal(objVersion.VersionID, objReadBack.VersionID)
        Assert.Equal("Next year", objReadBack.VersionDescription)
        ' A version made by CreateNewBudgetVersion is read back with the Budget type.
        Assert.Equal(VersionTypeEnum.Budget, objReadBack.VersionType.value)

        objVersions.RemoveVersion(objReadBack)
        objVersions.Populate()
        Assert.False(objVersions.DefinedExists("Budget 2027"))
    End Sub

    ''' <summary>
    ''' Four-weekly periods set one by one, as the user options screen sets them: on the way from
    ''' the defaults the first twelve periods pass the 53 weeks for a while.
    ''' </summary>
    <Fact>
    Public Sub FourWeeklyPeriodsAreSetOneByOneSavedAndReadBack()
        Dim objSettings As FourWeeklyPeriodsSettings = NewActiveWorkspace().FourWeeklyPeriodsSettings
        ' The weeks add up to 53: nine periods of 5 give 45, then 4, 1, 1 and 2. After period 12
        ' the total is 51, so weeks 52 and 53 fall in period 13.
        Dim intWeeks As Byte() = {5, 5, 5, 5, 5, 5, 5, 5, 5, 4, 1, 1, 2}
        ' The period counter is a Short because the Weeks indexer takes a Short, which is also why
        ' CShort is used on the read-back.
        For intPeriod As Short = 1 To 13
            objSettings.Weeks(2027, intPeriod) = intWeeks(intPeriod - 1)
        Next
        Assert.True(objSettings.Save())
        ' Populate runs after Save, so the comparison below checks stored values rather than ones
        ' held in memory.
        Assert.True(objSettings.Populate())
        Assert.Equal(intWeeks, Enumerable.Range(1, 13).Select(Function(i) objSettings.Weeks(2027, CShort(i))).ToArray())
        ' Week 53 of financial year 2027 maps to period 13, following the totals traced above.
        Assert.Equal(13, objSettings.GetSettingsByFYear(2027).Month(53))
    End Sub

    <Fact>
    Public Sub UserOptionsAreWrittenToTheRegistryAndReadBack()
        Dim objUserOptions As UserOptions = NewActiveWorkspace().UserOptions

        ' No save call follows, so setting each property must write it at once. The fresh instance
        ' below is expected to read the three values back.
        objUserOptions.ShowExcelRibbon = False
        objUserOptions.SelectedYear = "2027"
        objUserOptions.LastGetDataTimeExcel = New Date(2027, 3, 5, 18, 30, 0)
        Dim objFresh As New UserOptions
        Assert.False(objFresh.ShowExcelRibbon)
        Assert.Equal("2027", objFresh.SelectedYear)
        Assert.Equal(New Date(2027, 3, 5, 18, 30, 0), objFresh.LastGetDataTimeExcel)
    End Sub

End Class
