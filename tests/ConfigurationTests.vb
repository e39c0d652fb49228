Imports MelbeTia.Data.Configuration

''' <summary>
''' The configuration layer (021): ActiveAppSpace over the shipped configuration, software and
''' registration databases and ini files of a fresh install layout, as the programs reach it.
''' </summary>
Public Class ConfigurationTests

    <Fact>
    Public Sub PopulateReadsOptionsProductsEditionsAndWorkspacesOfAFreshInstallation()
        ' The returned app space already has its options read, since ProductName is "BudgetLink"
        ' before any Populate call here.
        Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewInstallation()
        Assert.Equal("BudgetLink", objAppSpace.InitialisationOptions.ProductName)

        ' Each load reads Platform.ini, then the ini named after its ProductName.
        Dim strFolder As String = AppSpaceFileSystem.GetResourcesConfigurationFolder()
        ' Both values are written only after the first load, so seeing them below proves that
        ' Populate(True) rereads Platform.ini and BudgetLink.ini. It also shows that the
        ' HelpWebsite key maps to ProductHelpWebsite.
        MelbeTia.Core.IniFileWrapper.SetValue(strFolder & "Platform.ini", "Product", "ProductVersion", "2.1.0")
        MelbeTia.Core.IniFileWrapper.SetValue(strFolder & "BudgetLink.ini", "Product", "HelpWebsite", "help.example")
        Assert.True(objAppSpace.Populate(True))
        Assert.Equal("2.1.0", objAppSpace.InitialisationOptions.ProductVersion)
        Assert.Equal("help.example", objAppSpace.InitialisationOptions.ProductHelpWebsite)

        ' These figures come from the shipped databases of a fresh install: product code 1, a
        ' 30-day automatic trial and 5 workspaces for the Standard edition, a GALTAREX file type
        ' and no workspaces yet.
        Assert.Equal(1, objAppSpace.SystemProducts.ItemByName("BudgetLink").ProductCode)
        Dim objStandard As SystemEdition = objAppSpace.SystemEditions.ItemByName("BudgetLink Standard")
        Assert.Equal("BudgetLink", objStandard.SystemProduct.ProductName)
        Assert.Equal(30, objStandard.AutoTrialLength)
        Assert.Equal(5, objStandard.SystemOptions.WorkspaceCount)
        Assert.NotNull(objAppSpace.DataFileTypes.ItemByID(DataFileTypeEnum.GALTAREX))
        Assert.Equal(0, objAppSpace.Workspaces.Count)

        ' The built-in editions are written on the first load and found, not made again, on the next.
        Assert.NotNull(objAppSpace.SystemEditions.EffectiveEdition)
        ' The count is taken after the first load, so an equal count after the second load shows
        ' no edition row was added twice.
        Dim intEditions As Integer = objAppSpace.SystemEditions.Count
        Assert.True(objAppSpace.Populate(True))
        Assert.Equal(intEditions, objAppSpace.SystemEditions.Count)
    End Sub

    <Fact>
    Public Sub WorkspaceIsAddedRenamedAndRemoved()
        Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewInstallation()
        Dim objWorkspaces As Workspaces = objAppSpace.Workspaces

        ' The new workspace is saved first and only then added to the collection. A positive
        ' WorkspaceID after that shows the save gave it an identity.
        Dim objWorkspace As Workspace = objWorkspaces.CreateNewWorkspace()
        objWorkspace.WorkspaceName = "Budgets"
        objWorkspace.WorkspacePath = "C:\Workspaces\Budgets\"
        Assert.True(objWorkspaces.Save(objWorkspace))
        objWorkspaces.Add(objWorkspace)
        Assert.True(objWorkspace.WorkspaceID > 0)

        ' Reloading before the lookup means the path is checked after the configuration has been
        ' read again.
        objAppSpace.Populate(True)
        objWorkspace = objWorkspaces.ItemByName("Budgets")
        Assert.Equal("C:\Workspaces\Budgets\", objWorkspace.WorkspacePath)

        ' As the workspace screen renames: save under the new name, then rekey the collection.
        objWorkspace.WorkspaceName = "Forecasts"
        Assert.True(objWorkspaces.Save(objWorkspace))
        objWorkspaces.Rename("Budgets", "Forecasts")
        Assert.True(objWorkspaces.Exists("Forecasts"))
        Assert.False(objWorkspaces.Exists("Budgets"))
        objAppSpace.Populate(True)
        ' The same WorkspaceID under the new name shows the save updated the existing workspace
        ' rather than storing a second one.
        Assert.Equal(objWorkspace.WorkspaceID, objWorkspaces.ItemByName("Forecasts").WorkspaceID)

        ' Remove empties the collection, and the count is still 0 after a reload, so the removal
        ' also reached storage.
        objWorkspaces.Remove(objWorkspaces.ItemByName("Forecasts"))
        Assert.Equal(0, objWorkspaces.Count)
        objAppSpace.Populate(True)
        Assert.Equal(0, objWorkspaces.Count)
    End Sub

    <Fact>
    Public Sub SoftwareOptionsAreSavedAndReadBack()
        Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewInstallation()
        Dim objOptions As SoftwareOptions = objAppSpace.SoftwareOptions

        ' Two options are changed in memory and written together, then a third is written on its
        ' own, covering both write paths.
        objOptions.BackupWorkbookCount = 7
        objOptions.StartupWorkbook = "Menu.xls"
        objOptions.WriteToDatabase()
        objOptions.WriteToDatabaseSingleBoolean(SoftwareOptionEnum.EnableAutoExpand, True)

        ' Clear must drop the value, which the NotEqual check confirms; otherwise the later read
        ' could pass without any database round trip.
        objOptions.Clear()
        Assert.NotEqual(7, objOptions.BackupWorkbookCount)
        objOptions.ReadFromDatabase()
        Assert.Equal(7, objOptions.BackupWorkbookCount)
        Assert.Equal("Menu.xls", objOptions.StartupWorkbook)
        Assert.True(objOptions.EnableAutoExpand)

        ' A change of letter case alone is saved too.
        objOptions.WriteToDatabaseSingleString(SoftwareOptionEnum.StartupWorkbook, "MENU.xls")
        objOptions.Clear()
        objOptions.ReadFromDatabase()
        Assert.Equal("MENU.xls", objOptions.StartupWorkbook)
    End Sub

    <Fact>
    Public Sub ArchiveTableNamesDropOnlyAKnownPrefix()
        ' "XERO_" is stripped to leave "Items", while a name with no such prefix comes back
        ' unchanged.
        Assert.Equal("Items", New Table With {.TableName = "XERO_Items"}.GetUnprefixedTableName)
        Assert.Equal("Jobs", New Table With {.TableName = "Jobs"}.GetUnprefixedTableName)
    End Sub

    <Fact>
    Public Sub KeyIssuedForOneSerialIsRefusedUnderAnother()
        Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewInstallation()
        Dim objLicensing As Licensing = objAppSpace.Licensing
        ' ConfirmLicensing2 runs first so that the free edition's key exists before the count and
        ' lookup below.
        objLicensing.ConfirmLicensing2()

        ' The free edition's key that the code issued itself on first start, for this serial.
        Assert.Equal(1, objAppSpace.RegistrationKeys.LicenseCount)
        Dim objFactory As New RegistrationKeyFactory
        ' The key is rebuilt from its stored text through the factory, the same object that is
        ' validated under both serials.
        Dim objKey As IRegKey = objFactory.CreateRegKeyObject(objAppSpace.RegistrationKeys.LicenseByPosition(0).RegistrationKey)
        ' Only the serial check is asserted. Any other result, including other refusals, leaves
        ' this line passing.
        Assert.NotEqual(RegistrationKeyResultEnum.Invalid_Serial_Number, objLicensing.ValidateNewRegistrationKey(objKey))

        ' Setting the calculated serial changes the current one, as the next assertion shows, so
        ' the unchanged key now fails on the serial alone.
        objAppSpace.RegistrationInfos.CurrentSerialNumber = objLicensing.CalculateCurrentSerialNumber()
        Assert.Equal(RegistrationKeyResultEnum.Invalid_Serial_Number, objLicensing.ValidateNewRegistrationKey(objKey))
    End Sub

End Class
