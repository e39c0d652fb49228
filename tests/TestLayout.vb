Imports System.CodeDom.Compiler
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Helpers for the tests: the built install layout (out/), temporary folders, programs run as
''' processes, and forms found and driven on the thread that shows them.
''' </summary>
Public Module TestLayout

    ''' <summary>The main folder of the built install layout (out/ of the checkout, the tests being built in tests/bin/): the launcher, with System\ below it.</summary>
    Public Function InstallFolder() As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(TestLayout).Assembly.Location), "../../out")) & "/"
    End Function

    Public Function NewTempFolder() As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "melbetia-tests", Guid.NewGuid.ToString("N")) & "/"
        Directory.CreateDirectory(strFolder)
        Return strFolder
    End Function

    ''' <summary>A catalog of the SQL Server stand-in, made as on a server: CREATE DATABASE sent through master.</summary>
    Public Sub NewSqlServerCatalog(ByVal strCatalog As String)
        Dim objServer As New MelbeTia.Core.ADO.ADOConnection With {.ConnectionString = MelbeTia.Core.ADO.ConnectionStringWrapper.CreateSQLServerOLEDBConnectionString("localhost", "master", "", "", True)}
        Assert.True(objServer.OpenConnection())
        Assert.True(objServer.RunStatement("CREATE DATABASE " & strCatalog))
        objServer.CloseConnection()
    End Sub

    ''' <summary>A small program standing for an installation's MelbeTia.Startup.exe: it notes its start beside itself, whole once the file is there.</summary>
    Public Sub WriteMarkerProgram(ByVal strExePath As String)
        Dim objParameters As New CompilerParameters With {.GenerateExecutable = True, .OutputAssembly = strExePath}
        Dim objResults As CompilerResults = New Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(objParameters,
            "class P { static void Main(string[] a) { string f = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, ""started.txt""); System.IO.File.WriteAllText(f + "".part"", string.Join("" "", a)); System.IO.File.Move(f + "".part"", f); } }")
        Assert.False(objResults.Errors.HasErrors)
    End Sub

    ''' <summary>Runs a program of the install layout under Mono and returns its exit code.</summary>
    Public Function RunProgram(ByVal strExe As String, ByVal strArguments As String, Optional ByVal intTimeoutMs As Integer = 60000) As Integer
        Dim objInfo As New ProcessStartInfo("mono", """" & strExe & """ " & strArguments) With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(strExe)}
        objInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        Using objProcess As Process = Process.Start(objInfo)
            If Not objProcess.WaitForExit(intTimeoutMs) Then
                objProcess.Kill()
                Throw New TimeoutException(strExe & " did not end")
            End If
            Return objProcess.ExitCode
        End Using
    End Function

    ''' <summary>Waits until a file exists.</summary>
    Public Function WaitForFile(ByVal strFile As String, Optional ByVal intTimeoutMs As Integer = 20000) As Boolean
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Do Until File.Exists(strFile) OrElse objWatch.ElapsedMilliseconds > intTimeoutMs
            Thread.Sleep(100)
        Loop
        Return File.Exists(strFile)
    End Function

    ''' <summary>Runs an action on a new STA thread, as a program's Main would; returns the thread.</summary>
    Public Function StartUiThread(ByVal objAction As Action) As Thread
        Dim objThread As New Thread(Sub() objAction())
        objThread.SetApartmentState(ApartmentState.STA)
        objThread.IsBackground = True
        objThread.Start()
        Return objThread
    End Function

    ''' <summary>Waits for an open form of the given type name, its Load ended, and returns it.</summary>
    Public Function WaitForForm(ByVal strTypeName As String, Optional ByVal intTimeoutMs As Integer = 30000) As Form
        ' Under Mono a form is visible, and runs what is invoked on it, while its Load is still running.
        Dim objLoaded As FieldInfo = GetType(Form).GetField("is_loaded", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Do While objWatch.ElapsedMilliseconds < intTimeoutMs
            For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                If objForm.GetType.Name = strTypeName AndAlso objForm.Visible AndAlso (objLoaded Is Nothing OrElse CBool(objLoaded.GetValue(objForm))) Then Return objForm
            Next
            Thread.Sleep(100)
        Loop
        Throw New TimeoutException(strTypeName & " did not open")
    End Function

    ''' <summary>A control of a form by its name, searched through all its children.</summary>
    Public Function FindControl(Of T As Control)(ByVal objParent As Control, ByVal strName As String) As T
        ' Searched on the form's own thread: under Mono a form may still be laying in controls.
        If objParent.InvokeRequired Then Return CType(objParent.Invoke(New Func(Of T)(Function() FindControl(Of T)(objParent, strName))), T)
        Return CType(objParent.Controls.Find(strName, True).First, T)
    End Function

    ''' <summary>Runs code on the thread that owns the form and waits for it.</summary>
    Public Sub OnForm(ByVal objForm As Form, ByVal objAction As Action)
        objForm.Invoke(objAction)
    End Sub

    ''' <summary>Clicks a button without waiting, since the click may open a modal window.</summary>
    Public Sub ClickLater(ByVal objForm As Form, ByVal strButton As String)
        objForm.BeginInvoke(New Action(Sub() FindControl(Of Button)(objForm, strButton).PerformClick()))
    End Sub

    ''' <summary>Waits until the form has closed; a modal form hides only once its loop has ended.</summary>
    Public Sub WaitClosed(ByVal objForm As Form)
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Do While objForm.Visible AndAlso Not objForm.IsDisposed
            Assert.True(objWatch.ElapsedMilliseconds < 30000, objForm.Name & " did not close")
            Thread.Sleep(100)
        Loop
    End Sub

End Module
