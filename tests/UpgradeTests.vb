Imports MelbeTia.Core
Imports MelbeTia.Core.ADO
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Upgrade
Imports Microsoft.Win32

''' <summary>
''' The upgrade library (025): a workspace database upgraded and cleared by the UPGRADE_ rules it
''' holds, and the picker of old installations with its Browse.
''' </summary>
Public Class UpgradeTests

    ''' <summary>
    ''' Key under the current user's hive where RegisterInstallations writes its slots. It is
    ''' deleted before registering and again at the end of the picker test, so installations
    ''' registered by one test are not listed in another.
    ''' </summary>
    Private Const INSTALLATIONS_KEY As String = "Software\Accounting Addons\BudgetLink"

    ''' <summary>A copy of the built workspace template, with its rules, at the given path.</summary>
    Friend Shared Function NewWorkspaceDatabase(ByVal strPath As String) As ADOConnection
        ' The path names the .mdb file itself, for example Old/System/MelbeTia Workspace.mdb, so
        ' its parent folders are made first.
        Directory.CreateDirectory(Path.GetDirectoryName(strPath))
        ' File.Copy is called without overwrite, so the target must not exist yet. Each test
        ' therefore passes a path under a fresh temp folder.
        File.Copy(InstallFolder() & "System/Resources/Workspace/System Files/MelbeTia Workspace.mdb", strPath)
        ' Opened read-write because the tests insert rows and create tables through this
        ' connection.
        Dim objConnection As New ADOConnection With {.ConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strPath, ""), .Mode = ADODB.ConnectModeEnum.adModeReadWrite}
        Assert.True(objConnection.OpenConnection())
        Return objConnection
    End Function

    ''' <summary>
    ''' Returns the first column of each row as a string, in the order the recordset gives. Callers
    ''' comparing whole arrays put ORDER BY in their SQL. No rows gives an empty array, which
    ''' Assert.Empty accepts.
    ''' </summary>
    Friend Shared Function ReadColumn(ByVal objConnection As ADOConnection, ByVal strSQL As String) As String()
        Dim objRecordset As ADODB.Recordset = objConnection.OpenReadOnlyRecordset(strSQL)
        Dim colValues As New List(Of String)
        Do Until objRecordset.EOF
            colValues.Add(ValidationWrapper.SafeString(objRecordset.Fields(0).Value, ""))
            objRecordset.MoveNext()
        Loop
        ' The recordset is closed only after every row has been read.
        objConnection.SafeRecordsetClose(objRecordset)
        Return colValues.ToArray
    End Function

    ''' <summary>The built Resources copied into a system folder, made the active installation.</summary>
    Friend Shared Sub NewInstallationIn(ByVal strSystem As String)
        ' Unlike CopyFolder in the admin tests, the copy here overwrites. A folder that already
        ' holds Resources is refreshed rather than making File.Copy throw.
        Dim strSource As String = InstallFolder() & "System/Resources/"
        For Each strFile As String In Directory.GetFiles(strSource, "*", SearchOption.AllDirectories)
            Dim strTarget As String = strSystem & "Resources/" & strFile.Substring(strSource.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget))
            File.Copy(strFile, strTarget, True)
        Next
        ' The system folder is set before Populate so that Populate loads the copied Resources.
        AppSpaceFileSystem.SetSystemFolder(strSystem)
        Assert.True(ActiveAppSpace.Singleton.Populate(True))
    End Sub

    ''' <summary>Registers installations as setup does, in slots 1, 2, ... under the product's key.</summary>
    Friend Shared Sub RegisterInstallations(ByVal ParamArray strPathsAndVersions() As String)
        ' Earlier slots are removed first, so only the pairs passed now are registered.
        Registry.CurrentUser.DeleteSubKeyTree(INSTALLATIONS_KEY, False)
        ' Arguments come as path, version pairs and need an even count. The pair at indexes 0 and
        ' 1 becomes "Installation 1", and the pair at 2 and 3 becomes "Installation 2".
        For intIndex As Integer = 0 To strPathsAndVersions.Length - 1 Step 2
            Using objKey As RegistryKey = Registry.CurrentUser.CreateSubKey(INSTALLATIONS_KEY & "\Installation " & (intIndex \ 2 + 1) & "\Installation")
                objKey.SetValue("ProductName", "BudgetLink")
                objKey.SetValue("ProductPath", strPathsAndVersions(intIndex))
                objKey.SetValue("ProductVersion", strPathsAndVersions(intIndex + 1))
                ' Later slots get larger LastUsed values: 1700000000 for the first slot and
                ' 1700000002 for the second.
                objKey.SetValue("LastUsed", 1700000000L + intIndex, RegistryValueKind.QWord)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub WorkspaceDatabaseIsUpgradedFromTheOldOneWithItsKeysPairedAndCleared()
        Dim strFolder As String = NewTempFolder()
        Dim objOld As ADOConnection = NewWorkspaceDatabase(strFolder & "Old/System/MelbeTia Workspace.mdb")
        ' Old rows with known IDs: versions 7 and 9, a link from 9 to 7, and a budget on 9. The
        ' asserts below follow these IDs through the pairing.
        Assert.True(objOld.RunStatement("INSERT INTO SYSTEM_Versions (VersionID, VersionName) VALUES (7, 'Budget 2020')", 0, 0, True))
        Assert.True(objOld.RunStatement("INSERT INTO SYSTEM_Versions (VersionID, VersionName) VALUES (9, 'Forecast')", 0, 0, True))
        Assert.True(objOld.RunStatement("INSERT INTO SYSTEM_LinkedVersions (SourceVersionID, LinkedVersionID) VALUES (9, 7)", 0, 0, True))
        Assert.True(objOld.RunStatement("INSERT INTO SYSTEM_Budgets (VersionID) VALUES (9)", 0, 0, True))
        ' Company 5 is the ID whose pairing is looked up through objPrimaryIDs after the upgrade.
        Assert.True(objOld.RunStatement("INSERT INTO SYSTEM_Companies (CompanyRecordID, CompanyName) VALUES (5, 'Acme')", 0, 0, True))
        Dim objNew As ADOConnection = NewWorkspaceDatabase(strFolder & "New/System/MelbeTia Workspace.mdb")
        ' A row of the new database's own, which must be gone after the upgrade because the target
        ' is cleared before the old rows arrive.
        Assert.True(objNew.RunStatement("INSERT INTO SYSTEM_Versions (VersionName) VALUES ('Template')", 0, 0, True))

        Dim objUpgrade As New UpgradeAlgorithm With {.Events = New ScrollingProgressEvents}
        Dim objPrimaryIDs As New UpgradeSettingPrimaryIDs
        ' The old connection is registered under its file path. The upgrade rules held in the new
        ' database then read from it.
        objUpgrade.AddSourceConnection(strFolder & "Old/System/MelbeTia Workspace.mdb", objOld)
        ' objPrimaryIDs is filled during the upgrade with each old ID paired to the new one.
        Assert.True(objUpgrade.UpgradeDatabase("workspace", objNew, objPrimaryIDs))

        ' The new database's own rows are cleared first; the old rows come in under new IDs, and
        ' the rows naming them follow their pairing.
        Assert.Equal(New String() {"Budget 2020", "Forecast"}, ReadColumn(objNew, "SELECT VersionName FROM SYSTEM_Versions ORDER BY VersionID"))
        Dim strForecastID As String = ReadColumn(objNew, "SELECT VersionID FROM SYSTEM_Versions WHERE VersionName = 'Forecast'")(0)
        Dim strBudgetID As String = ReadColumn(objNew, "SELECT VersionID FROM SYSTEM_Versions WHERE VersionName = 'Budget 2020'")(0)
        ' Forecast's old ID 9 is not kept, which shows the rows were renumbered rather than copied
        ' with their keys.
        Assert.NotEqual("9", strForecastID)
        Assert.Equal(New String() {strForecastID}, ReadColumn(objNew, "SELECT VersionID FROM SYSTEM_Budgets"))
        ' "||" joins the two IDs, so the old link 9>7 must read as new Forecast ID > new Budget
        ' ID.
        Assert.Equal(New String() {strForecastID & ">" & strBudgetID}, ReadColumn(objNew, "SELECT SourceVersionID || '>' || LinkedVersionID FROM SYSTEM_LinkedVersions"))
        Assert.Equal(New String() {"Acme"}, ReadColumn(objNew, "SELECT CompanyName FROM SYSTEM_Companies"))
        ' The data files' pairing is handed on, as the archives' transfer reads it.
        Assert.Equal(ReadColumn(objNew, "SELECT CompanyRecordID FROM SYSTEM_Companies")(0), CStr(objPrimaryIDs.ItemByID("MelbeTia.SYSTEM_Companies.CompanyRecordID").GetPairing(5, "")))
        ' An ID that was never paired gets the default the caller gives.
        Assert.Equal("", objPrimaryIDs.ItemByID("MelbeTia.SYSTEM_Companies.CompanyRecordID").GetPairing(6, ""))

        ' A fresh UpgradeSettingPrimaryIDs is passed, so no pairing from the upgrade above is used
        ' by the clear.
        Assert.True(objUpgrade.ClearDatabase("workspace", objNew, New UpgradeSettingPrimaryIDs))
        Assert.Empty(ReadColumn(objNew, "SELECT VersionName FROM SYSTEM_Versions"))
        Assert.Empty(ReadColumn(objNew, "SELECT CompanyName FROM SYSTEM_Companies"))
        objOld.CloseConnection()
        objNew.CloseConnection()
    End Sub

    <Fact>
    Public Sub UniqueNameRulesFindTheRowMatchingEveryField()
        Dim strFolder As String = NewTempFolder()
        Dim objOld As ADOConnection = NewWorkspaceDatabase(strFolder & "Old/System/MelbeTia Workspace.mdb")
        Dim objNew As ADOConnection = NewWorkspaceDatabase(strFolder & "New/System/MelbeTia Workspace.mdb")
        For Each objConnection As ADOConnection In New ADOConnection() {objOld, objNew}
            ' The same three-column table is created in both databases so one rule can match rows
            ' across them.
            Assert.True(objConnection.RunStatement("CREATE TABLE TEST_Rates (Currency TEXT, Period TEXT, Rate TEXT)", 0, 0, True))
        Next
        Assert.True(objOld.RunStatement("INSERT INTO TEST_Rates VALUES ('USD', '2020', '2.5')", 0, 0, True))
        ' The new database has AUD 2020 1.0 and USD 2020 2.0. Only USD 2020 also exists in the old
        ' database.
        Assert.True(objNew.RunStatement("INSERT INTO TEST_Rates VALUES ('AUD', '2020', '1.0'), ('USD', '2020', '2.0')", 0, 0, True))
        ' A table kept, not cleared, whose rows are found by currency and period together.
        Assert.True(objNew.RunStatement("INSERT INTO UPGRADE_Tables VALUES ('WS99', 99, 'Rates', 'TEST_Rates')", 0, 0, True))
        Assert.True(objNew.RunStatement("INSERT INTO UPGRADE_TableSourceConnections VALUES ('WS99', 1, 'MelbeTia Workspace.mdb')", 0, 0, True))
        Assert.True(objNew.RunStatement("INSERT INTO UPGRADE_TableSourceTables VALUES ('WS99', 1, 'TEST_Rates')", 0, 0, True))
        ' Two unique-name fields for WS99, so a row is matched only when Currency and Period both
        ' agree.
        Assert.True(objNew.RunStatement("INSERT INTO UPGRADE_TableUniqueNames VALUES ('WS99', 'Test.Currency', 'Currency', 4), ('WS99', 'Test.Period', 'Period', 4)", 0, 0, True))

        Dim objUpgrade As New UpgradeAlgorithm With {.Events = New ScrollingProgressEvents}
        objUpgrade.AddSourceConnection(strFolder & "Old/System/MelbeTia Workspace.mdb", objOld)
        Assert.True(objUpgrade.UpgradeDatabase("workspace", objNew, New UpgradeSettingPrimaryIDs))
        ' USD 2020 takes the old Rate 2.5 and is not duplicated. AUD 2020, which has no old
        ' counterpart, is kept because the table is not cleared.
        Assert.Equal(New String() {"AUD 2020 1.0", "USD 2020 2.5"}, ReadColumn(objNew, "SELECT Currency || ' ' || Period || ' ' || Rate FROM TEST_Rates ORDER BY Currency, Rate"))
        objOld.CloseConnection()
        objNew.CloseConnection()
    End Sub

    <Fact>
    Public Sub PickerListsTheInstallationsAndBrowseAcceptsASystemFolder()
        Dim strFolder As String = NewTempFolder()
        ' A current system folder, two registered installations, and a product folder holding an
        ' unregistered one.
        For Each strSystem As String In New String() {"Current/System/", "BudgetLink/1.5/", "BudgetLink/2.0/", "Other/BudgetLink/3.0/"}
            Directory.CreateDirectory(strFolder & strSystem)
            ' Each of the four folders gets only an empty MelbeTia.Core.dll file.
            File.WriteAllText(strFolder & strSystem & "MelbeTia.Core.dll", "")
        Next
        NewInstallationIn(strFolder & "Current/System/")
        ' Versions 1.5 and 2.0 are registered in slots 1 and 2. The folder of 3.0 is left
        ' unregistered.
        RegisterInstallations(strFolder & "BudgetLink/1.5/", "1.5", strFolder & "BudgetLink/2.0/", "2.0")

        Dim strPicked As String = Nothing
        ' The picker runs modally on its own STA thread. strPicked is read only after that thread
        ' is joined.
        Dim objThread = StartUiThread(Sub() strPicked = UpgradeDialogs.ShowSelectOldInstallationForm(""))
        Dim objForm As Form = WaitForForm("FormSelectOldInstallation")
        Dim lstInstallations As ListView = FindControl(Of ListView)(objForm, "lstInstallations")
        ' Reads the first-column text of every row on the form's thread, returning the versions as
        ' listed.
        Dim GetVersions = Function() CType(objForm.Invoke(New Func(Of String())(Function() lstInstallations.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)), String())
        ' Only the newest installation under one folder, unless all are asked for.
        Assert.Equal(New String() {"2.0"}, GetVersions())
        ' Checking chkShowAll must add 1.5 after 2.0.
        OnForm(objForm, Sub() FindControl(Of CheckBox)(objForm, "chkShowAll").Checked = True)
        Assert.Equal(New String() {"2.0", "1.5"}, GetVersions())

        ' With none selected, Browse starts at the system folder: a folder holding a system folder
        ' is taken as that system folder.
        AppSpaceFileSystem.SetSystemFolder(strFolder & "Other/BudgetLink/")
        ' BeginInvoke, not Invoke, because Browse opens a modal dialog and Invoke would wait until
        ' that dialog closed.
        objForm.BeginInvoke(New Action(Sub() FindControl(Of Button)(objForm, "cmdBrowse").PerformClick()))
        Dim objBrowse As Form = WaitForForm("DialogForm")
        ' OK accepts the folder Browse starts at, the system folder set above.
        OnForm(objBrowse, Sub() objBrowse.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick())
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        ' The list is refreshed after the dialog closes, so the test polls up to 20 seconds for
        ' the "Manual" row.
        Do Until GetVersions().Contains("Manual") OrElse objWatch.ElapsedMilliseconds > 20000
            Threading.Thread.Sleep(100)
        Loop
        ' The browsed installation is listed first, ahead of the registered ones.
        Assert.Equal(New String() {"Manual", "2.0", "1.5"}, GetVersions())
        OnForm(objForm, Sub() FindControl(Of Button)(objForm, "cmdOK").PerformClick())
        ' Join returns False if the picker has not closed within 30 seconds.
        Assert.True(objThread.Join(30000))
        ' Both sides go through SafeFolder so the paths compare in one form. The picked folder
        ' must be 3.0, found under the browsed folder.
        Assert.Equal(FileSystemWrapper.SafeFolder(strFolder & "Other/BudgetLink/3.0/"), FileSystemWrapper.SafeFolder(strPicked))
        Registry.CurrentUser.DeleteSubKeyTree(INSTALLATIONS_KEY, False)
    End Sub

End Class
