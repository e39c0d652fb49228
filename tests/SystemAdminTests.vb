Imports System.Reflection
Imports System.Threading
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

''' <summary>
''' SystemAdmin (006): the program behind the system password, and its panes editing the
''' configuration of a fresh installation, driven by their controls.
''' </summary>
Public Class SystemAdminTests

    ''' <summary>The system password as the code holds it (read from the code, not repeated here).</summary>
    Private Shared Function SystemPassword() As String
        Return CStr(GetType(MelbeTia.Processes.PasswordProcesses).GetField("LOCAL_PASSWORD", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
    End Function

    ''' <summary>Copies a folder of the built install layout, with all below it, to a new place.</summary>
    Private Shared Sub CopyFolder(ByVal strSource As String, ByVal strTarget As String)
        For Each strFile As String In Directory.GetFiles(strSource, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget & strFile.Substring(strSource.Length)))
            File.Copy(strFile, strTarget & strFile.Substring(strSource.Length))
        Next
    End Sub

    ''' <summary>A fresh system folder holding a copy of the built Resources, made the active one.</summary>
    Private Shared Function NewInstallation() As String
        Dim strSystem As String = NewTempFolder() & "System/"
        CopyFolder(InstallFolder() & "System/Resources/", strSystem & "Resources/")
        AppSpaceFileSystem.SetSystemFolder(strSystem)
        Return strSystem
    End Function

    ''' <summary>Starts the program's Main with the right password and the pane to show; returns its window once the pane shows.</summary>
    Private Shared Function StartAdmin(ByVal strTab As String, ByVal strPaneControl As String) As Form
        StartUiThread(Sub() MelbeTia.SystemAdmin._Main.Main(New String() {"-p:" & SystemPassword(), "-t:" & strTab}))
        Dim objMain As Form = WaitForForm("FormMain")
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Dim bolShown As Boolean
        Do Until bolShown OrElse objWatch.ElapsedMilliseconds > 10000
            Thread.Sleep(100)
            OnForm(objMain, Sub() bolShown = FindControl(Of Control)(objMain, strPaneControl).Visible)
        Loop
        Assert.True(bolShown, strTab & " is not shown")
        Return objMain
    End Function

    ''' <summary>Closes whatever windows a failed test left open, so the next test starts clean.</summary>
    Private Shared Sub CloseAll()
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).Reverse.ToArray
            Try
                objForm.Invoke(New Action(Sub() objForm.Close()))
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Shared Sub CloseAndWait(ByVal objForm As Form)
        OnForm(objForm, Sub() objForm.Close())
        WaitClosed(objForm)
    End Sub

    ''' <summary>Answers the message box now shown with the button of that caption.</summary>
    Private Shared Sub Answer(ByVal strButton As String)
        Dim objBox As Form = WaitForForm("MessageBoxForm")
        OnForm(objBox, Sub() objBox.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = strButton).PerformClick())
        WaitClosed(objBox)
    End Sub

    Private Shared Sub SetText(ByVal objForm As Form, ByVal strBox As String, ByVal strText As String)
        OnForm(objForm, Sub() FindControl(Of TextBox)(objForm, strBox).Text = strText)
    End Sub

    ''' <summary>The rows of a list, each as its texts joined by "|".</summary>
    Private Shared Function Rows(ByVal objForm As Form, ByVal strList As String) As String()
        Dim strRows As String() = Nothing
        OnForm(objForm, Sub()
                            Dim objList As Control = FindControl(Of Control)(objForm, strList)
                            If TypeOf objList Is ListView Then
                                strRows = CType(objList, ListView).Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray
                            Else
                                strRows = CType(objList, ListBox).Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
                            End If
                        End Sub)
        Return strRows
    End Function

    Private Shared Sub SelectRow(ByVal objForm As Form, ByVal strList As String, ByVal strText As String)
        OnForm(objForm, Sub()
                            Dim objList As Control = FindControl(Of Control)(objForm, strList)
                            If TypeOf objList Is ListView Then
                                Dim objView As ListView = CType(objList, ListView)
                                objView.SelectedItems.Clear()
                                objView.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(s) s.Text = strText)).Selected = True
                            Else
                                Dim objBox As ListBox = CType(objList, ListBox)
                                objBox.SelectedIndex = objBox.FindStringExact(strText)
                            End If
                        End Sub)
    End Sub

    ''' <summary>Asserts that a row of the list shows the name, or none does, once the window has refreshed it.</summary>
    Private Shared Sub AssertRow(ByVal objForm As Form, ByVal strList As String, ByVal strName As String, ByVal bolExpected As Boolean)
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Do
            Dim strRows As String() = Rows(objForm, strList)
            Dim bolFound As Boolean = strRows.Any(Function(r) r.Split("|"c).Contains(strName))
            If bolFound = bolExpected Then Return
            Assert.True(objWatch.ElapsedMilliseconds < 5000, strName & If(bolExpected, " missing from ", " still in ") & String.Join(" ; ", strRows))
            Thread.Sleep(100)
        Loop
    End Sub

    <Fact>
    Public Sub WrongPasswordEndsWithNoWindow()
        Dim strSystem As String = NewTempFolder() & "System/"
        CopyFolder(InstallFolder() & "System/", strSystem)
        ' A shown window would hold the program open until the wait runs out.
        Assert.Equal(0, RunProgram(strSystem & "MelbeTia.SystemAdmin.exe", "-p:wrong", 30000))
        ' An empty argument is passed over.
        Assert.Equal(0, RunProgram(strSystem & "MelbeTia.SystemAdmin.exe", """"" -p:wrong", 30000))
    End Sub


    ''' <summary>Renames an item of the pane through its edit form.</summary>
    Private Shared Sub RenameItem(ByVal objMain As Form, ByVal strList As String, ByVal strItem As String, ByVal strEditForm As String, ByVal strNameBox As String, ByVal strOld As String, ByVal strNew As String)
        SelectRow(objMain, strList, strOld)
        ClickLater(objMain, "cmdEdit" & strItem)
        Dim objEdit As Form = WaitForForm(strEditForm)
        SetText(objEdit, strNameBox, strNew)
        ClickLater(objEdit, "cmdOK")
        If strEditForm = "FormTable" Then Answer("Yes") ' a table's rename is confirmed first
        WaitClosed(objEdit)
        AssertRow(objMain, strList, strNew, True)
        AssertRow(objMain, strList, strOld, False)
    End Sub

    ''' <summary>
    ''' Each editing pane: an item is added (an empty name refused where the form checks it), kept
    ''' over a restart, renamed and kept under its new name, renamed again and removed at once (so
    ''' the pane's collection knows it by its new name), and gone after a restart.
    ''' </summary>
    <Theory>
    <InlineData("Tables", "lstTables", "Table", "FormTable", "txtName", True)>
    <InlineData("Profiles", "lstProfiles", "Profile", "FormSystemProfile", "txtProfileName", False)>
    <InlineData("Products", "lstProducts", "Product", "FormProduct", "txtName", True)>
    <InlineData("Data File Types", "lstDataFileTypes", "DataFileType", "FormDataFileType", "txtName", False)>
    <InlineData("Reports", "lstReports", "Report", "FormLicensableReport", "txtName", True)>
    <InlineData("Data Warehouses", "lstSystemDataWarehouses", "SystemDataWarehouse", "FormSystemDataWarehouse", "txtName", True)>
    <InlineData("Editions", "lstEditions", "Edition", "FormSystemEdition", "txtName", True)>
    Public Sub PaneAddsRenamesKeepsAndRemovesAnItem(ByVal strTab As String, ByVal strList As String, ByVal strItem As String, ByVal strEditForm As String, ByVal strNameBox As String, ByVal bolRefusesEmptyName As Boolean)
        NewInstallation()
        Try
            Dim objMain As Form = StartAdmin(strTab, strList)
            Dim intRows As Integer = Rows(objMain, strList).Length
            ClickLater(objMain, "cmdAdd" & strItem)
            Dim objEdit As Form = WaitForForm(strEditForm)
            If bolRefusesEmptyName Then
                SetText(objEdit, strNameBox, "")
                ClickLater(objEdit, "cmdOK")
                Answer("OK")
                Assert.True(objEdit.Visible)
            End If
            SetText(objEdit, strNameBox, "Alpha")
            ClickLater(objEdit, "cmdOK")
            WaitClosed(objEdit)
            AssertRow(objMain, strList, "Alpha", True)
            CloseAndWait(objMain)

            objMain = StartAdmin(strTab, strList)
            AssertRow(objMain, strList, "Alpha", True)
            Assert.Equal(intRows + 1, Rows(objMain, strList).Length)
            RenameItem(objMain, strList, strItem, strEditForm, strNameBox, "Alpha", "Beta")
            CloseAndWait(objMain)

            objMain = StartAdmin(strTab, strList)
            AssertRow(objMain, strList, "Beta", True)
            RenameItem(objMain, strList, strItem, strEditForm, strNameBox, "Beta", "Gamma")
            SelectRow(objMain, strList, "Gamma")
            ClickLater(objMain, "cmdRemove" & strItem)
            Answer("Yes")
            AssertRow(objMain, strList, "Gamma", False)
            CloseAndWait(objMain)

            objMain = StartAdmin(strTab, strList)
            AssertRow(objMain, strList, "Gamma", False)
            Assert.Equal(intRows, Rows(objMain, strList).Length)
        Finally
            CloseAll()
        End Try
    End Sub

    ''' <summary>The system options dialog reports OK, and takes the options edited, only when closed with OK.</summary>
    <Fact>
    Public Sub SystemOptionsDialogReportsOKOnlyWhenClosedWithOK()
        NewInstallation()
        Dim objShow As MethodInfo = GetType(MelbeTia.SystemAdmin._Main).Assembly.GetType("MelbeTia.SystemAdmin.Dialogs").GetMethod("ShowEditSystemOptions")
        Try
            For Each strButton As String In {"cmdCancel", "", "cmdOK"}
                Dim objOptions As New SystemOptions
                Dim intCount As Integer = objOptions.WorkspaceCount
                Dim bolResult As Boolean
                Dim objThread As Thread = StartUiThread(Sub() bolResult = CBool(objShow.Invoke(Nothing, New Object() {objOptions, MelbeTia.SystemAdmin.SystemOptionsDialogModeEnum.SetSystemEditionsOptions, New SystemEditions, False})))
                Dim objForm As Form = WaitForForm("FormSystemOptions")
                SetText(objForm, "txtWorkspaceCount", CStr(intCount + 7))
                If strButton = "" Then OnForm(objForm, Sub() objForm.Close()) Else ClickLater(objForm, strButton) ' "" closes from the title bar
                Assert.True(objThread.Join(30000), "FormSystemOptions did not close")
                Assert.Equal(strButton = "cmdOK", bolResult)
                Assert.Equal(If(strButton = "cmdOK", intCount + 7, intCount), objOptions.WorkspaceCount)
            Next
        Finally
            CloseAll()
        End Try
    End Sub

    ''' <summary>The text a pane of the main window shows in its text box.</summary>
    Private Shared Function PaneText(ByVal objMain As Form, ByVal strPane As String) As String
        Dim strText As String = ""
        OnForm(objMain, Sub() strText = FindControl(Of Control)(objMain, strPane).Controls.OfType(Of TextBox).First.Text)
        Return strText
    End Function

    <Fact>
    Public Sub InstallationsAndIniFilesShowThisInstallation()
        Dim strSystem As String = NewInstallation()
        MelbeTia.Core.IniFileWrapper.SetValue(AppSpaceFileSystem.GetResourcesConfigurationFolder() & "Platform.ini", "Product", "ProductVersion", "7.7.1")
        ' Registered as the startup program registers the installation it runs from.
        Dim objOptions As InitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions
        objOptions.ReadFromFile()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Accounting Addons\" & objOptions.ProductName, False)
        Dim objUserOptions As New UserOptions
        objUserOptions.ProductPath = strSystem
        objUserOptions.ProductName = objOptions.ProductName
        objUserOptions.ProductVersion = objOptions.ProductVersion
        Try
            Dim objMain As Form = StartAdmin("Installations", "lstInstallations")
            Assert.Contains("7.7.1|" & strSystem, Rows(objMain, "lstInstallations"))
            CloseAndWait(objMain)

            objMain = StartAdmin("INI Files", "controlInitialisationOptions")
            Assert.Contains("ProductVersion = 7.7.1", PaneText(objMain, "controlInitialisationOptions"))
        Finally
            CloseAll()
        End Try
    End Sub

    ''' <summary>A fresh installation after its first start, which issued its own keys (an open trial and the free edition's key).</summary>
    Private Shared Sub NewStartedInstallation()
        NewInstallation()
        ActiveAppSpace.Singleton.Populate(True)
        ActiveAppSpace.Singleton.Licensing.ConfirmLicensing2()
    End Sub

    <Fact>
    Public Sub RegistrationKeysListsTheKeysAndShowsOneOnTheCreateKeyPane()
        NewStartedInstallation()
        Dim intSerialNumber As Integer = ActiveAppSpace.Singleton.RegistrationInfos.CurrentSerialNumber
        Try
            Dim objMain As Form = StartAdmin("Registration Keys", "lstKeys")
            Dim strRows As String() = Rows(objMain, "lstKeys")
            Assert.Equal(2, strRows.Length)
            Dim strFree As String = strRows.Single(Function(r) r.Contains("BudgetLink Free"))
            Assert.StartsWith("X|Purchased Upfront Edition: BudgetLink Free|", strFree)

            SelectRow(objMain, "lstKeys", strFree.Split("|"c)(2))
            OnForm(objMain, Sub() FindControl(Of Button)(objMain, "cmdViewKey").PerformClick())
            OnForm(objMain, Sub() Assert.True(FindControl(Of Control)(objMain, "controlCreateRegistrationKey").Visible))
            Dim strShown As String = PaneText(objMain, "controlCreateRegistrationKey")
            Assert.Contains("Type = Purchased Upfront Edition", strShown)
            Assert.Contains("Edition = 101: BudgetLink Free", strShown)
            Assert.Contains("Serial Number = " & intSerialNumber, strShown)
            Assert.Contains("Date Created = " & Date.Today.ToString("dd/MM/yyyy"), strShown)
        Finally
            CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub RegistrationKeyIsAddedThroughItsDialogAndAWrongOneRefused()
        NewStartedInstallation()
        Try
            Dim objMain As Form = StartAdmin("Registration Keys", "lstKeys")
            Dim strTrialKey As String = Rows(objMain, "lstKeys").Single(Function(r) r.Contains("Trial Edition: BudgetLink Standard")).Split("|"c)(2)

            ' A key the product did not issue is refused and the dialog stays open.
            ClickLater(objMain, "cmdAddKey")
            Dim objAdd As Form = WaitForForm("AddRegistrationKeyForm")
            SetText(objAdd, "txtRegistrationKey", "ABCD-EFGH-JKMN-PQRT-UVWX-YZ23-4678-9ABC")
            ClickLater(objAdd, "cmdOK")
            Answer("OK")
            Assert.True(objAdd.Visible)
            ClickLater(objAdd, "cmdCancel")
            WaitClosed(objAdd)
            Assert.Equal(2, Rows(objMain, "lstKeys").Length)

            ' The trial key the first start issued, removed and entered again, is taken and kept.
            SelectRow(objMain, "lstKeys", strTrialKey)
            ClickLater(objMain, "cmdRemoveKey")
            Answer("Yes")
            AssertRow(objMain, "lstKeys", strTrialKey, False)
            ClickLater(objMain, "cmdAddKey")
            objAdd = WaitForForm("AddRegistrationKeyForm")
            SetText(objAdd, "txtRegistrationKey", strTrialKey)
            ClickLater(objAdd, "cmdOK")
            Answer("OK") ' the registration went through
            WaitClosed(objAdd)
            AssertRow(objMain, "lstKeys", strTrialKey, True)
            CloseAndWait(objMain)

            objMain = StartAdmin("Registration Keys", "lstKeys")
            AssertRow(objMain, "lstKeys", strTrialKey, True)
        Finally
            CloseAll()
        End Try
    End Sub

End Class
