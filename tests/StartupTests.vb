Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Ribbon.Shared
Imports Microsoft.Win32

''' <summary>
''' The programs of the ribbon path run as processes from a fresh install layout: Startup (014)
''' issuing the automatic trial and starting Excel with the startup workbook, GetData (023)
''' running its macros in a hidden Excel, and the e-mail sender (MelbeTia.Email.exe) handing a
''' message on to the mail folder.
''' </summary>
Public Class StartupTests

    ''' <summary>
    ''' A copy of the built system folder, made the active one; the startup question of a first
    ''' start (trusted location) already answered for it.
    ''' </summary>
    Private Shared Function NewInstallation() As String
        Dim strSystem As String = NewTempFolder() & "System/"
        Dim strSource As String = InstallFolder() & "System/"
        For Each strFile As String In Directory.GetFiles(strSource, "*", SearchOption.AllDirectories)
            Dim strTarget As String = strSystem & strFile.Substring(strSource.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget))
            File.Copy(strFile, strTarget)
        Next
        AppSpaceFileSystem.SetSystemFolder(strSystem)
        ActiveAppSpace.Singleton.Populate(True)
        Dim objUserOptions As New UserOptions
        objUserOptions.ProductPath = strSystem
        objUserOptions.HasAskedTrustedLocaton = True
        Registry.CurrentUser.OpenSubKey(objUserOptions.GetInstallationKey() & "\Installation").Flush()
        Return strSystem
    End Function

    ''' <summary>Runs the installation's Startup to its end; returns the command line the Excel host was started with.</summary>
    Private Shared Function RunStartup(ByVal strSystem As String) As String
        ' Mono's shell execute finds excel.exe in the current folder: a marker program stands for the host there.
        Dim strBin As String = NewTempFolder()
        WriteMarkerProgram(strBin & "excel.exe")
        Dim objInfo As New ProcessStartInfo("mono", """" & strSystem & "MelbeTia.Startup.exe""") With {.UseShellExecute = False, .WorkingDirectory = strBin}
        objInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        Using objProcess As Process = Process.Start(objInfo)
            Assert.True(objProcess.WaitForExit(60000))
            Assert.Equal(0, objProcess.ExitCode)
        End Using
        Assert.True(WaitForFile(strBin & "started.txt"))
        Return File.ReadAllText(strBin & "started.txt")
    End Function

    <Fact>
    Public Sub StartupStartsExcelWithTheStartupWorkbook()
        Dim strSystem As String = NewInstallation()
        Assert.Equal("/x " & strSystem & "Startup.xlsb", RunStartup(strSystem))
    End Sub

    <Fact>
    Public Sub FirstStartIssuesTheTrialAndAStartAfterItEndsIssuesNoOther()
        Dim strSystem As String = NewInstallation()
        RunStartup(strSystem)
        Dim objAppSpace As ActiveAppSpace = ActiveAppSpace.Singleton
        objAppSpace.Populate(True)
        Assert.True(objAppSpace.Licensing.IsTrialling)
        Assert.Equal(Date.Today.AddDays(30), objAppSpace.Licensing.LatestTrialExpiryDate.Date)

        ' The trial was started 40 days ago: the next start finds it over and issues no new one.
        Dim objTrialKey As RegistrationKey = objAppSpace.RegistrationKeys.TrialByPosition(0)
        objTrialKey.DateActivated = Date.Now.AddDays(-40)
        Assert.True(objAppSpace.RegistrationKeys.SaveRegistrationKey(objTrialKey))
        RunStartup(strSystem)
        objAppSpace.Populate(True)
        Assert.False(objAppSpace.Licensing.IsTrialling)
        Assert.Equal(1, objAppSpace.RegistrationKeys.TrialCount)
        Assert.True(objAppSpace.RegistrationKeys.TrialByPosition(0).IsExpired)
    End Sub

    <Theory>
    <InlineData("-g")>
    <InlineData("-w")>
    Public Sub GetDataRunsToItsEndInAHiddenExcel(ByVal strSwitch As String)
        Dim strSystem As String = NewInstallation()
        ' The ribbon is copied locally (its ini written) before the add-ins open and the macros run.
        Dim strIniFolder As String = AppSpaceFileSystem.GetRibbonIniFileFolder()
        File.Delete(strIniFolder & "MelbeTia.Ribbon.ini")
        Assert.Equal(0, RunProgram(strSystem & "MelbeTia.GetData.exe", strSwitch))
        Assert.Equal(strSystem, New RibbonIniFile(strIniFolder).InstallationFolder)
    End Sub

    <Fact>
    Public Sub EmailSenderLeavesTheMessageWithItsLogInTheMailFolder()
        Dim strFolder As String = NewTempFolder()
        File.WriteAllText(strFolder & "GetData 1.log", "Get Data finished")
        Environment.SetEnvironmentVariable("MELBETIA_MAIL_FOLDER", strFolder & "Mail")
        ' The sender program is looked for in the installation folder, as the ribbon sets it.
        MelbeTia.Core._Constants.EXECUTING_ASSEMBLY_PATH = InstallFolder() & "System/"
        Try
            Dim objEmail As New EmailWrapper With {.EmailTo = "support@vendor.example", .Subject = "BudgetLink Get Data Log",
                                                   .Body = "Hello," & Environment.NewLine & "Here is the log file." & Environment.NewLine & "Support", .Attachments = {strFolder & "GetData 1.log"}}
            objEmail.SendMail(True)
        Finally
            MelbeTia.Core._Constants.EXECUTING_ASSEMBLY_PATH = ""
            Environment.SetEnvironmentVariable("MELBETIA_MAIL_FOLDER", Nothing)
        End Try
        Dim strMessage As String = Directory.GetDirectories(strFolder & "Mail").Single & "/"
        Assert.Equal("Get Data finished", File.ReadAllText(strMessage & "GetData 1.log"))
        Dim strText As String = File.ReadAllText(strMessage & "message.txt")
        Assert.Contains("To: support@vendor.example", strText)
        Assert.Contains("Subject: BudgetLink Get Data Log", strText)
        ' The body keeps its three lines.
        Assert.Contains("Hello," & Environment.NewLine & "Here is the log file." & Environment.NewLine & "Support", strText)
    End Sub

End Class
