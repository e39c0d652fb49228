Imports System.Reflection

''' <summary>The launcher (010): installations found, sorted, picked, remembered and started.</summary>
Public Class LauncherTests

    ''' <summary>A main folder holding the built launcher alone, as Setup installs it (the kernel32 stand-in found where it is installed), and two installations.</summary>
    Private Shared Function NewMainFolder() As String
        ' Every path below is built by plain concatenation, so the temporary folder name must end
        ' in a separator for the launcher and the installations to land inside it.
        Dim strMain As String = NewTempFolder()
        File.Copy(InstallFolder() & "MelbeTia.Launcher.exe", strMain & "MelbeTia.Launcher.exe")
        ' Two installations whose versions sort differently from their listing order, so the
        ' picker's order can be checked.
        For Each strVersion As String In New String() {"1.5", "2.0"}
            Directory.CreateDirectory(strMain & strVersion & "/Products/System")
            WriteMarkerProgram(strMain & strVersion & "/MelbeTia.Startup.exe")
        Next
        ' Only installation 1.5 gets a startup workbook; once that installation is started, the
        ' test expects it copied up as 1.5/Startup.xlsb.
        File.WriteAllText(strMain & "1.5/Products/System/Startup.xlsb", "new startup")
        ' A folder with no startup program, which the picker is expected to leave out of its list.
        Directory.CreateDirectory(strMain & "not an installation")
        Return strMain
    End Function

    <Fact>
    Public Sub PickerListsSortedInstallationsRemembersTheDefaultAndStartsIt()
        Dim strMain As String = NewMainFolder()
        ' Loaded from the copy in the temporary folder, so the installations placed beside that
        ' copy are the ones it should list.
        Dim objLauncher As [Assembly] = [Assembly].LoadFrom(strMain & "MelbeTia.Launcher.exe")
        Dim objMain As MethodInfo = objLauncher.GetType("MelbeTia.Launcher._Main").GetMethod("Main")
        ' Main runs on a UI thread with "-r", which brings up the picker form. Invoke keeps that
        ' thread busy until Main returns, so the test joins it after clicking OK.
        Dim objThread = StartUiThread(Sub() objMain.Invoke(Nothing, New Object() {New String() {"-r"}}))

        Dim objForm As Form = WaitForForm("FormSelectInstallation")
        OnForm(objForm, Sub()
                            Dim lstInstallations = FindControl(Of ListView)(objForm, "lstInstallations")
                            ' Highest version first; folders without a startup file are left out.
                            Assert.Equal(New String() {"2.0", "1.5"}, lstInstallations.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
                            ' Index 1 is "1.5" in the sorted list, not the first entry, so a
                            ' correct pick can be told apart from simply taking the top item.
                            lstInstallations.Items(1).Selected = True
                            FindControl(Of CheckBox)(objForm, "chkDefault").Checked = True
                            FindControl(Of Button)(objForm, "cmdOK").PerformClick()
                        End Sub)
        ' Main must return within 30 seconds of OK, or Join gives False and the test fails.
        Assert.True(objThread.Join(30000))

        Assert.True(WaitForFile(strMain & "1.5/started.txt"))
        Assert.False(File.Exists(strMain & "2.0/started.txt"))
        Assert.Equal("new startup", File.ReadAllText(strMain & "1.5/Startup.xlsb"))
        ' Ticking chkDefault stores the chosen version in the ini beside the launcher, which the
        ' later runs read back.
        Assert.Contains("Version=1.5", File.ReadAllText(strMain & "MelbeTia.Launcher.ini"))

        ' The next run starts the remembered default without asking.
        File.Delete(strMain & "1.5/started.txt")
        ' There are no arguments and a default is stored, so exit code 0 and 1.5's marker show the
        ' picker was skipped.
        Assert.Equal(0, RunProgram(strMain & "MelbeTia.Launcher.exe", ""))
        Assert.True(WaitForFile(strMain & "1.5/started.txt"))
        Assert.False(File.Exists(strMain & "2.0/started.txt"))

        ' So does a run given an empty argument.
        File.Delete(strMain & "1.5/started.txt")
        ' The literal is two quote characters, so the launcher gets one empty argument rather than
        ' none.
        Assert.Equal(0, RunProgram(strMain & "MelbeTia.Launcher.exe", """"""))
        Assert.True(WaitForFile(strMain & "1.5/started.txt"))
    End Sub

    <Fact>
    Public Sub SorterPutsHigherVersionsFirstAndSystemLast()
        Dim objLauncher As [Assembly] = [Assembly].LoadFrom(InstallFolder() & "MelbeTia.Launcher.exe")
        Dim objList As New ArrayList
        ' "1.10" against "1.9" shows versions compare numerically by part, not as text, and
        ' "System" goes last though it is no version.
        For Each strName As String In New String() {"System", "1.10", "2.0", "1.9"}
            objList.Add(Activator.CreateInstance(objLauncher.GetType("MelbeTia.Launcher.Installation"), "/main/" & strName))
        Next
        objList.Sort(CType(Activator.CreateInstance(objLauncher.GetType("MelbeTia.Launcher.InstallationSorter")), IComparer))
        ' o.Name is late-bound because Installation is only known through reflection here.
        Assert.Equal(New String() {"2.0", "1.10", "1.9", "System"}, objList.Cast(Of Object).Select(Function(o) CStr(o.Name)).ToArray)
    End Sub

    <Fact>
    Public Sub IniFileWrapperReadsBackWhatItWrote()
        Dim objLauncher As [Assembly] = [Assembly].LoadFrom(InstallFolder() & "MelbeTia.Launcher.exe")
        Dim objIni As Type = objLauncher.GetType("MelbeTia.Launcher.IniFileWrapper")
        Dim strFile As String = NewTempFolder() & "Test.ini"
        ' Every read passes "none" as the default, which comes back when the key is absent.
        Dim GetValue = Function(strSection As String, strKey As String) CStr(objIni.GetMethod("GetValue").Invoke(Nothing, New Object() {strFile, strSection, strKey, "none"}))

        Assert.Equal("none", GetValue("Default", "Version"))
        Assert.True(CBool(objIni.GetMethod("SetValue").Invoke(Nothing, New Object() {strFile, "Default", "Version", "1.5"})))
        Assert.True(CBool(objIni.GetMethod("SetValue").Invoke(Nothing, New Object() {strFile, "Other", "Version", "3.0"})))
        ' Lower-case section and key names here overwrite the Default entry written above rather
        ' than adding a second one.
        Assert.True(CBool(objIni.GetMethod("SetValue").Invoke(Nothing, New Object() {strFile, "default", "version", "2.0"})))
        ' Sections and keys match without regard to case; each keeps its own value.
        Assert.Equal("2.0", GetValue("Default", "Version"))
        Assert.Equal("3.0", GetValue("Other", "Version"))
        ' A missing key in an existing section still gives the default.
        Assert.Equal("none", GetValue("Other", "Missing"))
    End Sub

End Class
