Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Setup (004): its three stages run as the programs they start, the wizard of the second driven as a
''' user would under Xvfb (xdotool on its window); an upgrade install and the wizard's refusals driven
''' by the wizard's controls.
''' </summary>
Public Class SetupTests

    ''' <summary>Runs xdotool on the display of the tests and returns what it printed.</summary>
    Private Shared Function XDoTool(ByVal strArguments As String) As String
        Dim objInfo As New ProcessStartInfo("xdotool", strArguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using objProcess As Process = Process.Start(objInfo)
            Dim strOutput As String = objProcess.StandardOutput.ReadToEnd
            objProcess.WaitForExit()
            Return strOutput.Trim
        End Using
    End Function

    Private Shared Function WaitForWindow(ByVal strName As String) As String
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Do While objWatch.ElapsedMilliseconds < 60000
            Dim strWindow As String = XDoTool("search --name """ & strName & """").Split(ControlChars.Lf).First
            If strWindow.Length > 0 Then Return strWindow
            Thread.Sleep(300)
        Loop
        Throw New TimeoutException(strName & " did not open")
    End Function

    ''' <summary>Clicks a point of the wizard given in its designer's coordinates, scaled as the form is.</summary>
    Private Shared Sub ClickWizard(ByVal strWindow As String, ByVal intX As Integer, ByVal intY As Integer)
        Dim colGeometry As Dictionary(Of String, Integer) = XDoTool("getwindowgeometry --shell " & strWindow).Split(ControlChars.Lf).Select(Function(l) l.Split("="c)).ToDictionary(Function(a) a(0), Function(a) CInt(a(1)))
        XDoTool(String.Format("mousemove --window {0} {1} {2} click 1", strWindow, intX * colGeometry("WIDTH") \ 659, intY * colGeometry("HEIGHT") \ 361))
        Thread.Sleep(800)
    End Sub

    Friend Shared Sub CopyFolder(ByVal strSource As String, ByVal strTarget As String)
        For Each strFile As String In Directory.GetFiles(strSource, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget & strFile.Substring(strSource.Length)))
            File.Copy(strFile, strTarget & strFile.Substring(strSource.Length), True)
        Next
    End Sub

    <Fact>
    Public Sub SetupWalksItsThreeStagesIntoANewFolderAndTheLauncherStartsTheNewInstallation()
        Registry.CurrentUser.DeleteSubKeyTree("Software\Accounting Addons\BudgetLink", False)
        Dim strMain As String = NewTempFolder()
        ' The package as it is extracted: the system folder at the default path <product>\<version>\.
        Dim strSystem As String = strMain & "BudgetLink/1.0.0/"
        CopyFolder(InstallFolder() & "System/", strSystem)
        WriteMarkerProgram(strSystem & "MelbeTia.Startup.exe")

        ' With no switch it copies itself to the temporary folder and starts that copy with -r.
        Assert.Equal(0, RunProgram(strSystem & "MelbeTia.Setup.exe", ""))
        Dim strWizard As String = WaitForWindow("BudgetLink Installation Wizard")
        Thread.Sleep(1500)
        ' The licence accepted, then Next through a new, local installation at the default path (Next
        ' stands in Close's place, as the shipped configuration names no help site).
        ClickWizard(strWizard, 28, 137)
        For intStep As Integer = 1 To 4
            ClickWizard(strWizard, 494, 334)
        Next
        XDoTool("windowfocus --sync " & WaitForWindow("Installation Complete"))
        XDoTool("key Return")
        ' Start: -t from the installation, which starts the launcher, which starts the installation.
        ClickWizard(strWizard, 494, 334)
        Assert.True(WaitForFile(strSystem & "started.txt", 60000))

        Assert.True(File.Exists(strMain & "BudgetLink/BudgetLink.exe"))
        Assert.Contains("Version=1.0.0", File.ReadAllText(strMain & "BudgetLink/BudgetLink.ini"))
        Assert.Contains("Finished installing software.", File.ReadAllText(Directory.GetFiles(strSystem & "Logs/Software Logs/", "* - Installation.txt").Single))
        Assert.False(Directory.Exists(Path.Combine(Path.GetTempPath, "BudgetLink/1.0.0/Install")))
        Assert.False(File.Exists(strSystem & "MelbeTia.Setup.ini"))
    End Sub


    ''' <summary>
    ''' An old installation registered as the first: BudgetLink/0.9/ with its configuration databases (a
    ''' workspace "Budgets" registered), a workspace database of the time before workspaces (two
    ''' versions, one data file) and two reports; BudgetLink/Workspaces/Budgets/; and the package
    ''' extracted beside them at the new installation's default path, BudgetLink/1.0.0/.
    ''' </summary>
    Private Shared Function NewUpgradeLayout() As String
        Dim strRoot As String = NewTempFolder() & "BudgetLink/"
        Dim strOld As String = strRoot & "0.9/"
        CopyFolder(InstallFolder() & "System/Resources/Configuration/", strOld & "Resources/Configuration/")
        File.WriteAllText(strOld & "MelbeTia.Core.dll", "")
        Dim objSoftware As New MelbeTia.Core.ADO.ADOConnection With {.ConnectionString = MelbeTia.Core.ADO.ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strOld & "Resources/Configuration/MelbeTia.Software.mdb", ""), .Mode = ADODB.ConnectModeEnum.adModeReadWrite}
        Assert.True(objSoftware.OpenConnection())
        Assert.True(objSoftware.RunStatement("INSERT INTO SYSTEM_Workspaces (WorkspaceName, WorkspaceDescription, Path, UNCPath) VALUES ('Budgets', 'Budgets', 'Budgets', 'Budgets')", 0, 0, True))
        objSoftware.CloseConnection()
        Directory.CreateDirectory(strRoot & "Workspaces/Budgets/")
        Dim objOld As MelbeTia.Core.ADO.ADOConnection = UpgradeTests.NewWorkspaceDatabase(strOld & "MelbeTia Workspace.mdb")
        Assert.True(objOld.RunStatement("INSERT INTO SYSTEM_Versions (VersionID, VersionName) VALUES (7, 'Budget 2020')", 0, 0, True))
        Assert.True(objOld.RunStatement("INSERT INTO SYSTEM_Versions (VersionID, VersionName) VALUES (9, 'Forecast')", 0, 0, True))
        Assert.True(objOld.RunStatement("INSERT INTO SYSTEM_Companies (CompanyRecordID, CompanyName) VALUES (5, 'Acme')", 0, 0, True))
        objOld.CloseConnection()
        File.WriteAllText(strOld & "Sales Report.xlsx", "sales")
        File.WriteAllText(strOld & "Cash Report.xlsx", "cash")
        CopyFolder(InstallFolder() & "System/", strRoot & "1.0.0/")
        WriteMarkerProgram(strRoot & "1.0.0/MelbeTia.Startup.exe")
        UpgradeTests.RegisterInstallations(strOld, "0.9")
        Return strRoot
    End Function

    ''' <summary>A new wizard on the package of an upgrade layout, at the location step.</summary>
    Private Shared Function WizardAtLocation(ByVal strRoot As String) As WizardDriver
        Dim objWizard As WizardDriver = WizardDriver.InNewDomain(strRoot & "1.0.0/")
        objWizard.Open(strRoot & "1.0.0/")
        objWizard.Check("chkEULA", True)
        Assert.Equal("", objWizard.ClickNext())
        Assert.Equal("", objWizard.ClickNext())
        ' An upgrade skips the local or network step.
        Assert.Equal("fraStep4", objWizard.StepShown)
        Return objWizard
    End Function

    <Fact>
    Public Sub UpgradeInstallBringsTheFirstInstallationsWorkspacesDataFilesVersionsAndChosenReports()
        Dim strRoot As String = NewUpgradeLayout()
        Dim objWizard As WizardDriver = WizardAtLocation(strRoot)
        Try
            ' The first installation is the old one; the new one goes beside it.
            Assert.Equal(strRoot & "0.9/", objWizard.Text("txtUpgradeSource").Replace("\", "/"))
            Assert.Equal(strRoot & "1.0.0/", objWizard.Text("txtPath").Replace("\", "/"))
            Assert.Equal("", objWizard.ClickNext())
            ' Its workspace database makes a workspace of its own.
            Assert.Equal("Workspace 1", objWizard.Text("txtWorkspaceName"))
            objWizard.SetText("txtWorkspaceName", "Upgraded")
            Assert.Equal("", objWizard.ClickNext())
            Assert.Equal(New String() {"Cash Report.xlsx", "Sales Report.xlsx"}, objWizard.Choose("fraStep6", New String() {"Sales Report.xlsx"}).OrderBy(Function(s) s).ToArray)
            Assert.Equal("", objWizard.ClickNext())
            Assert.Equal("", objWizard.ClickNext())
            Assert.Equal("Installation Complete", objWizard.WaitForMessage())
            objWizard.ClickNext()
            Assert.True(objWizard.Closed)
        Finally
            objWizard.Quit()
        End Try

        Dim objSoftware As New MelbeTia.Core.ADO.ADOConnection With {.ConnectionString = MelbeTia.Core.ADO.ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strRoot & "1.0.0/Resources/Configuration/MelbeTia.Software.mdb", "")}
        Assert.True(objSoftware.OpenConnection())
        Assert.Equal(New String() {"Budgets", "Upgraded"}, UpgradeTests.ReadColumn(objSoftware, "SELECT WorkspaceName FROM SYSTEM_Workspaces ORDER BY WorkspaceName"))
        objSoftware.CloseConnection()
        Dim objWorkspace As New MelbeTia.Core.ADO.ADOConnection With {.ConnectionString = MelbeTia.Core.ADO.ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strRoot & "Workspaces/Upgraded/MelbeTia Workspace.mdb", "")}
        Assert.True(objWorkspace.OpenConnection())
        Assert.Equal(New String() {"Budget 2020", "Forecast"}, UpgradeTests.ReadColumn(objWorkspace, "SELECT VersionName FROM SYSTEM_Versions ORDER BY VersionName"))
        Assert.Equal(New String() {"Acme"}, UpgradeTests.ReadColumn(objWorkspace, "SELECT CompanyName FROM SYSTEM_Companies"))
        objWorkspace.CloseConnection()
        Assert.Equal("sales", File.ReadAllText(strRoot & "1.0.0/Sales Report.xlsx"))
        Assert.False(File.Exists(strRoot & "1.0.0/Cash Report.xlsx"))
        Assert.Contains("Finished upgrading installation.", File.ReadAllText(Directory.GetFiles(strRoot & "1.0.0/Logs/Software Logs/", "* - Installation.txt").Single))
        Registry.CurrentUser.DeleteSubKeyTree("Software\Accounting Addons\BudgetLink", False)
    End Sub

    <Fact>
    Public Sub BlankPathAndTakenWorkspaceNameAreRefused()
        Dim strRoot As String = NewUpgradeLayout()
        Dim objWizard As WizardDriver = WizardAtLocation(strRoot)
        Try
            objWizard.SetText("txtPath", "")
            Assert.Equal("Path Not Selected", objWizard.ClickNext())
            Assert.Equal("fraStep4", objWizard.StepShown)
            objWizard.SetText("txtPath", strRoot & "1.0.0/")
            Assert.Equal("", objWizard.ClickNext())
            ' A workspace folder of that name is there already.
            objWizard.SetText("txtWorkspaceName", "Budgets")
            Assert.Equal("Workspace name already exists", objWizard.ClickNext())
            Assert.Equal("fraStep5", objWizard.StepShown)
        Finally
            objWizard.Quit()
        End Try
        Assert.True(objWizard.Closed)
        Registry.CurrentUser.DeleteSubKeyTree("Software\Accounting Addons\BudgetLink", False)
    End Sub

    ''' <summary>
    ''' The setup's -r stage run in an application domain of its own, where its wizard is driven: Mono
    ''' posts the progress worker's callbacks to the thread that made the domain's first control.
    ''' </summary>
    Public Class WizardDriver
        Inherits MarshalByRefObject

        Private m_objForm As Form
        Private m_objThread As Thread

        ''' <summary>A domain whose application is the package's Setup, as its -r stage runs.</summary>
        Public Shared Function InNewDomain(ByVal strSystem As String) As WizardDriver
            Dim objDomain As AppDomain = AppDomain.CreateDomain("Setup", Nothing, New AppDomainSetup With {.ApplicationBase = strSystem})
            Return CType(objDomain.CreateInstanceFromAndUnwrap(GetType(WizardDriver).Assembly.Location, GetType(WizardDriver).FullName), WizardDriver)
        End Function

        ''' <summary>Runs the Setup's -r stage (its wizard) on a thread of its own.</summary>
        Public Sub Open(ByVal strSystem As String)
            m_objThread = StartUiThread(Sub() AppDomain.CurrentDomain.ExecuteAssembly(strSystem & "MelbeTia.Setup.exe", New String() {"-r"}))
            m_objForm = WaitForForm("FormNewInstallation")
        End Sub

        Public Function Text(ByVal strControl As String) As String
            Return CStr(m_objForm.Invoke(New Func(Of String)(Function() FindControl(Of Control)(m_objForm, strControl).Text)))
        End Function

        Public Sub SetText(ByVal strControl As String, ByVal strText As String)
            OnForm(m_objForm, Sub() FindControl(Of Control)(m_objForm, strControl).Text = strText)
        End Sub

        Public Sub Check(ByVal strControl As String, ByVal bolChecked As Boolean)
            OnForm(m_objForm, Sub() CallByName(FindControl(Of Control)(m_objForm, strControl), "Checked", CallType.Let, bolChecked))
        End Sub

        ''' <summary>The items a list of the wizard offers; the given ones are left checked.</summary>
        Public Function Choose(ByVal strList As String, ByVal strChecked() As String) As String()
            Dim lstList As CheckedListBox = FindControl(Of CheckedListBox)(FindControl(Of Control)(m_objForm, strList), "lstList")
            Return CType(m_objForm.Invoke(New Func(Of String())(Function()
                                                                    For intItem As Integer = 0 To lstList.Items.Count - 1
                                                                        lstList.SetItemChecked(intItem, strChecked.Contains(CStr(lstList.Items(intItem))))
                                                                    Next
                                                                    Return lstList.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray
                                                                End Function)), String())
        End Function

        ''' <summary>The step shown: the name of the visible step frame.</summary>
        Public Function StepShown() As String
            Return CStr(m_objForm.Invoke(New Func(Of String)(Function() m_objForm.Controls.Cast(Of Control).First(Function(c) c.Name.StartsWith("fraStep") AndAlso c.Visible).Name)))
        End Function

        ''' <summary>Clicks Next; a message it shows is answered with OK and its caption returned.</summary>
        Public Function ClickNext() As String
            Dim cmdNext As Button = FindControl(Of Button)(m_objForm, "cmdNext")
            Dim objWatch As Stopwatch = Stopwatch.StartNew
            Do Until CBool(m_objForm.Invoke(New Func(Of Boolean)(Function() cmdNext.Enabled))) OrElse objWatch.ElapsedMilliseconds > 120000
                Thread.Sleep(100)
            Loop
            Dim objResult As IAsyncResult = m_objForm.BeginInvoke(New Action(Sub() cmdNext.PerformClick()))
            objWatch.Restart()
            Do Until objResult.IsCompleted OrElse objWatch.ElapsedMilliseconds > 120000
                For Each objMessage As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToArray
                    Dim strCaption As String = CStr(objMessage.Invoke(New Func(Of String)(Function() objMessage.Text)))
                    OnForm(objMessage, Sub() objMessage.Controls.OfType(Of Button).First.PerformClick())
                    Return strCaption
                Next
                Thread.Sleep(100)
            Loop
            Return ""
        End Function

        ''' <summary>Waits for a message, answers it with OK and returns its caption.</summary>
        Public Function WaitForMessage() As String
            Dim objMessage As Form = WaitForForm("MessageBoxForm", 120000)
            Dim strCaption As String = CStr(objMessage.Invoke(New Func(Of String)(Function() objMessage.Text)))
            objMessage.BeginInvoke(New Action(Sub() objMessage.Controls.OfType(Of Button).First.PerformClick()))
            Return strCaption
        End Function

        ''' <summary>Closes the wizard if it is still open.</summary>
        Public Sub Quit()
            If Not m_objThread.Join(0) Then OnForm(m_objForm, Sub() m_objForm.Close())
        End Sub

        Public Function Closed() As Boolean
            Return m_objThread.Join(60000)
        End Function

    End Class

End Class
