Imports System.Diagnostics
Imports System.Collections
Imports System.IO

''' <summary>
''' Finds installations in subfolders of the launcher's folder and picks one: the remembered
''' default, the only one found, or the user's choice. Then it refreshes startup workbooks and
''' starts it.
''' </summary>
Public Class LauncherProcess

    Private Const STARTUP_FILE_NAME_XLSB As String = "Startup.xlsb"
    Private Const STARTUP_FILE_NAME_XLSM As String = "Startup.xlsm"
    Private Const STARTUP_FILE_NAME_XLS As String = "Startup.xls"
    Private Const STARTUP_FILE_NAME_EXE As String = "MelbeTia.Startup.exe"
    
    ' ------------------------------------------------------------------------------------------
    ' local variables
    ' ------------------------------------------------------------------------------------------
    Private m_objInstallations As Installations
    Private m_objDefaultInstallation As Installation
    Private m_objLauncherIniFile As LauncherIniFile
    
    '----------------------------------------------------------------------------------------
    ' method : Constructor
    ' date   : 04.05.2011
    ' desc   : Initializes the <see cref="Installations"></see> collection and the <see cref="LauncherIniFile"></see>
    '          object.
    '----------------------------------------------------------------------------------------
    Public Sub New()
        Dim strLauncherName As String
        Dim strLauncherIniName As String
        
        ' Called from Main in this assembly, so the location is the launcher itself. The INI file
        ' sits beside it with the same name and an .ini extension.
        strLauncherName = Reflection.Assembly.GetCallingAssembly.Location()
        strLauncherIniName = FileSystemWrapper.GetFolder(strLauncherName) + _
                             FileSystemWrapper.GetFileNoExtension(strLauncherName) + _
                             ".ini"
                             
        Me.m_objInstallations = New Installations
        Me.m_objLauncherIniFile = New LauncherIniFile(strLauncherIniName)
        
    End Sub

    '----------------------------------------------------------------------------------------
    ' method : Property Get Installations
    ' date   : 04.05.2011
    ' desc   : Gets a collection of possible installations
    '----------------------------------------------------------------------------------------
    Public ReadOnly Property Installations() As Installations
        Get
            Return Me.m_objInstallations
        End Get
    End Property
    
    '----------------------------------------------------------------------------------------
    ' method : Property Get DefaultInstallation
    ' date   : 04.05.2011
    ' desc   : Gets the installation set as default by the user.
    '----------------------------------------------------------------------------------------
    Public ReadOnly Property DefaultInstallation() As Installation
        Get
            Return Me.m_objDefaultInstallation
        End Get
    End Property
    
    '----------------------------------------------------------------------------------------
    ' method : LaunchInstallation
    ' date   : 04.05.2011
    ' desc   : Detects the available installations and launches the appropriate one based
    '          on the set options.
    '----------------------------------------------------------------------------------------
    Public Sub LaunchInstallation(ByVal bolDetectDefault As Boolean)
        Dim objInstallationToLaunch As Installation
        
        objInstallationToLaunch = Nothing
        
        ' look for a default installation
        If bolDetectDefault Then
            ' A default counts only if the INI names a folder beside the launcher that still holds
            ' a startup file.
            Me.DetectDefaultInstallation()
            objInstallationToLaunch = Me.m_objDefaultInstallation
        End If
        
        ' if the default one was not found, check if only one installation is present
        ' and set it to load automatically
        If objInstallationToLaunch Is Nothing Then
            ' The scan runs only without a valid default. Otherwise Installations stays empty.
            Me.DetectInstallations()
        End If
        
        If objInstallationToLaunch Is Nothing Then
            
            ' A single installation starts without the picker, even when the default was
            ' suppressed.
            Select Case Me.m_objInstallations.Count
                Case 1
                    objInstallationToLaunch = Me.m_objInstallations.ItemByIndex(0)
                Case Is > 1
                    ' Nothing when the user quits or closes the picker.
                    objInstallationToLaunch = Me.SelectInstallation()
                Case Else
                    objInstallationToLaunch = Nothing
                    MessageBox.Show( _
                                   "There are no installations available to launch.", "Cannot find installations", _
                                   MessageBoxButtons.OK, MessageBoxIcon.Error _
                                   )
            End Select
            
        End If
        
        ' call the target application
        If objInstallationToLaunch IsNot Nothing Then
            ' Workbooks are refreshed before the start, so the launched program opens the updated
            ' copies.
            Me.CopyStartupWorkbook(objInstallationToLaunch)
            ' The Installation argument selects the private overload, not this method.
            Me.LaunchInstallation(objInstallationToLaunch)
        End If
        
    End Sub

    '----------------------------------------------------------------------------------------
    ' method : DetectDefaultInstallation
    ' date   : 04.05.2011
    ' desc   : Checks for a default installation in the launcher's INI file and, if found,
    '          it validates it.
    '----------------------------------------------------------------------------------------
    Private Sub DetectDefaultInstallation()
        Dim strLauncherName As String
        Dim strInstallationName As String
        Dim strPathToDefaultInstallation As String
        
        ' Reset so an earlier result is not reused when the stored name is empty or invalid.
        Me.m_objDefaultInstallation = Nothing
        
        strLauncherName = Reflection.Assembly.GetCallingAssembly.Location()
        strInstallationName = Me.m_objLauncherIniFile.DefaultInstallationName
        
        If strInstallationName.Length > 0 Then
            strPathToDefaultInstallation = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder(strLauncherName) + strInstallationName)
        
            ' A stored name whose folder has no startup file is ignored and the scan runs. The INI
            ' entry is left unchanged.
            If ValidatePath(strPathToDefaultInstallation) Then
                Me.m_objDefaultInstallation = New Installation(strPathToDefaultInstallation)
            End If
        End If
    End Sub

    '----------------------------------------------------------------------------------------
    ' method : DetectInstallations
    ' date   : 04.05.2011
    ' desc   : Checks for available installations in the subfolders of the launcher's folder.
    '----------------------------------------------------------------------------------------
    Private Sub DetectInstallations()
        Dim strPath As String
        Dim objInstallation As Installation
        Dim strLauncherName As String
        Dim arrSubfolders As String()
        Dim strSubfolder As String
        
        ' A fresh collection on each call, so repeated scans do not accumulate.
        Me.m_objInstallations = New Installations
        
        strLauncherName = Reflection.Assembly.GetCallingAssembly.Location()
        strPath = FileSystemWrapper.GetFolder(strLauncherName)
        
        ' Only direct subfolders of the launcher's folder are considered.
        arrSubfolders = Directory.GetDirectories(strPath)

        Dim objInstallationsList As ArrayList
        objInstallationsList = New ArrayList
        
        For Each strSubfolder In arrSubfolders
            ' Folders without any startup file are skipped.
            If ValidatePath(strSubfolder) Then
                objInstallation = New Installation(strSubfolder)
                objInstallationsList.Add(objInstallation)
                objInstallation = Nothing
            End If
        Next
        
        ' Sorted before adding, because Installations keeps insertion order. The picker's first
        ' row is the first sorted entry.
        objInstallationsList.Sort(New InstallationSorter)
        For Each objInstallation In objInstallationsList
            Me.m_objInstallations.AddInstallation(objInstallation)
        Next
        
    End Sub

    '----------------------------------------------------------------------------------------
    ' method : SelectInstallation
    ' date   : 04.05.2011
    ' desc   : Presents the user with a list of available installations and lets her choose
    '          which one to launch.
    '----------------------------------------------------------------------------------------
    Private Function SelectInstallation() As Installation
        Dim objSelectInstallationForm As FormSelectInstallation
        Dim objSelection As Installation
        
        objSelectInstallationForm = New FormSelectInstallation
        objSelectInstallationForm.Installations = Me.m_objInstallations
        ' additional options
        objSelectInstallationForm.SelectedInstallation = Me.m_objDefaultInstallation
        
        objSelectInstallationForm.ShowDialog()
        
        ' Quit or closing the window gives Cancel, returning Nothing and leaving the INI
        ' untouched.
        If objSelectInstallationForm.DialogResult = Windows.Forms.DialogResult.OK Then
            objSelection = objSelectInstallationForm.SelectedInstallation
            
            ' Confirming without the box ticked forgets any earlier default.
            If objSelectInstallationForm.DefaultSelectedInstallation Then
                ' Only the folder name is stored. DetectDefaultInstallation rebuilds the path from
                ' the launcher's folder, which holds for direct subfolders.
                Me.m_objLauncherIniFile.DefaultInstallationName = objSelection.Name
                Me.m_objDefaultInstallation = objSelection
            Else
                Me.m_objLauncherIniFile.DefaultInstallationName = ""
                Me.m_objDefaultInstallation = Nothing
            End If
            
            SelectInstallation = objSelection
        Else
            SelectInstallation = Nothing
        End If
        
    End Function

    '----------------------------------------------------------------------------------------
    ' method : LaunchInstallation
    ' date   : 04.05.2011
    ' desc   : Launches the installation corresponding to the given parameter.
    '          Uses a number of different ways to launch the installation.
    '----------------------------------------------------------------------------------------
    Private Sub LaunchInstallation(ByVal objInstallation As Installation)
        Dim strProcessName As String
        Dim objProcess As Process
        Dim objProcessStartInfo As ProcessStartInfo
        
        objProcess = Nothing
        
        ' The first existing startup file, with the exe preferred over workbooks.
        strProcessName = Me.GetStartupPath(objInstallation.Path)
        
        ' options for execution
        
        ' 1. run the standalone exe
        Try
            ' Step 1 applies only to the exe. UseShellExecute False starts it directly without the
            ' shell.
            If FileSystemWrapper.GetFileExtension(strProcessName).ToLower = "exe" Then
                
                If objProcess Is Nothing Then
                    objProcessStartInfo = New Diagnostics.ProcessStartInfo
                    objProcessStartInfo.CreateNoWindow = False
                    objProcessStartInfo.UseShellExecute = False
                    objProcessStartInfo.FileName = strProcessName
                    objProcess = Process.Start(objProcessStartInfo)
                End If
                
            End If
        Catch objException As Exception
            ' ignore
        End Try
        
        ' 2. run the "open with"
        Try
            ' Runs when step 1 did not apply, threw, or yielded no process. The workbook path is
            ' quoted to keep spaces in one argument, e.g. /x "C:\Tools\2.1\Startup.xlsb". Shell
            ' execution lets the shell locate excel.exe.
            If objProcess Is Nothing Then
                objProcessStartInfo = New Diagnostics.ProcessStartInfo
                objProcessStartInfo.CreateNoWindow = False
                objProcessStartInfo.UseShellExecute = True
                objProcessStartInfo.FileName = "excel.exe"
                objProcessStartInfo.Arguments = "/x """ & strProcessName & """"
                objProcessStartInfo.WindowStyle = ProcessWindowStyle.Maximized
                objProcess = Process.Start(objProcessStartInfo)
            End If
        Catch objException As Exception
            ' ignore
        End Try
        
        ' 3. run by verb 
        Try
            ' Last resort: the shell opens the file with whatever program is registered for its
            ' extension. Each step runs only while objProcess is still Nothing.
            If objProcess Is Nothing Then
                objProcessStartInfo = New Diagnostics.ProcessStartInfo
                objProcessStartInfo.CreateNoWindow = False
                objProcessStartInfo.UseShellExecute = True
                objProcessStartInfo.Verb = "Open"
                objProcessStartInfo.FileName = strProcessName
                objProcessStartInfo.WindowStyle = ProcessWindowStyle.Maximized
                objProcess = Process.Start(objProcessStartInfo)
            End If
        Catch objException As Exception
            MessageBox.Show( _
                           "The installation could not be started." & vbCrLf & objException.Message, "Cannot launch installation", _
                           MessageBoxButtons.OK, MessageBoxIcon.Error _
                           )
        End Try
        
    End Sub

    '----------------------------------------------------------------------------------------
    ' method : CopyStartupWorkbook
    ' date   : 04.05.2011
    ' desc   : Copies any available Startup.xls file from the System installation folder
    '          to the selected installation's root folder.
    '          This should help alter the behaviour of the startup module without
    '          modifying any code.
    '----------------------------------------------------------------------------------------
    Private Sub CopyStartupWorkbook(ByVal objInstallation As Installation)
        Dim strInstallation As String
        Dim arrFiles As String()
        Dim strFile As String
        Dim strSourceFile As String
        Dim strSourceFolder As String
        Dim strTargetFile As String

        Try
            strInstallation = FileSystemWrapper.SafeFolder(objInstallation.Path)
            ' Source files come from Products\System\ inside the same installation.
            strSourceFolder = FileSystemWrapper.SafeFolder(strInstallation + "Products\System\")

            ' Each format is handled on its own. Only formats present in the source replace the
            ' target.
            arrFiles = New String() {STARTUP_FILE_NAME_XLSB, STARTUP_FILE_NAME_XLSM, STARTUP_FILE_NAME_XLS}

            For Each strFile In arrFiles
                strTargetFile = strInstallation + strFile
                strSourceFile = strSourceFolder + strFile

                If File.Exists(strSourceFile) Then
                    ' Silent mode overwrites without dialogs. A copy that fails, e.g. onto a
                    ' locked target, leaves the target as it was.
                    LauncherProcess.CopyFile(strSourceFile, strTargetFile, True)
                End If
            Next
        Catch objException As Exception
            ' ignore
        End Try
    End Sub

    '----------------------------------------------------------------------------------------
    ' method : CopyFile
    ' date   : 04.05.2011
    ' desc   : Copies a file to a given target with support for wildcards in the source file name.
    '          Optionally, determines whether the copying process should be silent (default).
    '----------------------------------------------------------------------------------------
    Public Shared Function CopyFile(ByVal strSourceFile As String, _
                                     ByVal strDestinationFile As String, _
                                     ByVal bolSilent As Boolean) As Boolean
        ' Returns False on any failure instead of throwing.
        Dim objFileSystem As Microsoft.VisualBasic.Devices.Computer
        Dim objFilesToCopy As IEnumerable
        Dim strSingleSourceFile As String
        Dim strSingleDestinationFile As String
        Dim bolHasWildcards As Boolean

        Try
            objFileSystem = New Microsoft.VisualBasic.Devices.Computer

            ' With wildcards, the destination is used as a folder prefix and must end with a
            ' backslash. E.g. "D:\Out\" + "a.xls" gives "D:\Out\a.xls".
            If strSourceFile.Contains("*") OrElse strSourceFile.Contains("?") Then
                ' we have wildcards - build an array of files to copy
                objFilesToCopy = _
                        objFileSystem.FileSystem.GetFiles( _
                                GetFolder(strSourceFile), _
                                Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, _
                                New String() {GetFile(strSourceFile)} _
                        )
                bolHasWildcards = True
            Else
                ' the source file is a "simple" file name
                objFilesToCopy = New String() {strSourceFile}
                bolHasWildcards = False
            End If

            For Each strSingleSourceFile In objFilesToCopy
                If bolHasWildcards Then
                    strSingleDestinationFile = strDestinationFile + GetFile(strSingleSourceFile)
                Else
                    strSingleDestinationFile = strDestinationFile
                End If

                If bolSilent Then
                    ' Overwrites an existing destination.
                    objFileSystem.FileSystem.CopyFile( _
                        strSingleSourceFile, _
                        strSingleDestinationFile, _
                        True _
                    )
                Else
                    ' Shows the Windows copy dialogs. A user cancel throws and the function
                    ' returns False.
                    objFileSystem.FileSystem.CopyFile( _
                        strSingleSourceFile, _
                        strSingleDestinationFile, _
                        Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, _
                        Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException _
                    )
                End If
            Next

            ' True only if every file was copied. A failure midway leaves earlier copies in place.
            CopyFile = True
        Catch objException As Exception
            CopyFile = False
        End Try
    End Function
    
    '----------------------------------------------------------------------------------------
    ' method : GetFile
    ' date   : 04.05.2011
    ' desc   : Extracts the file name from a complete file path.
    '----------------------------------------------------------------------------------------
    Public Shared Function GetFile(ByVal strFileName As String) As String
        Dim intLastIndex As Integer

        ' E.g. "C:\a\b.xls" gives "b.xls". Without a backslash, or with one only at index 0, the
        ' input is returned unchanged.
        intLastIndex = strFileName.LastIndexOf("\")
        If intLastIndex > 0 Then
            strFileName = strFileName.Substring(intLastIndex + 1)
        End If

        GetFile = strFileName
    End Function

    '----------------------------------------------------------------------------------------
    ' method : GetFolder
    ' date   : 04.05.2011
    ' desc   : Extracts the folder path from a complete file path.
    '----------------------------------------------------------------------------------------
    Public Shared Function GetFolder(ByVal strFileName As String) As String
        Dim intLastIndex As Integer

        ' A trailing backslash is dropped first, so "C:\a\b\" gives "C:\a\".
        If strFileName.EndsWith("\") Then
            strFileName = strFileName.Substring(0, strFileName.Length - 1)
        End If
        intLastIndex = strFileName.LastIndexOf("\")
        If intLastIndex > 0 Then
            ' The result keeps its trailing backslash, e.g. "C:\a\b.xls" gives "C:\a\". No
            ' backslash past index 0 gives "".
            GetFolder = strFileName.Substring(0, intLastIndex + 1)
        Else
            GetFolder = ""
        End If
    End Function
    
    '----------------------------------------------------------------------------------------
    ' method : ValidatePath
    ' date   : 04.05.2011
    ' desc   : Checks whether there is a file in the passed path that we can invoke
    '          to launch any operation.
    '----------------------------------------------------------------------------------------
    Private Function ValidatePath(ByVal strPath As String) As Boolean
        Dim strMainExe As String
        
        Try
            ' Valid when any startup file exists. Any exception counts as invalid.
            strMainExe = Me.GetStartupPath(strPath)
            ValidatePath = strMainExe.Length > 0
            
        Catch objException As Exception
            ValidatePath = False
        End Try
    End Function

    '----------------------------------------------------------------------------------------
    ' method : GetStartupPath
    ' date   : 04.05.2011
    ' desc   : Gets the startup path of the file we can invoke to launch any operation.
    '----------------------------------------------------------------------------------------
    Private Function GetStartupPath(ByVal strPath As String) As String
        Dim arrPossibleStartupFiles() As String
        Dim strPossibleFile As String
        Dim strMainExe As String

        strMainExe = ""
        Try
            ' Priority order is the exe, then xlsb, xlsm, xls. The first existing file wins.
            arrPossibleStartupFiles = New String() {STARTUP_FILE_NAME_EXE, STARTUP_FILE_NAME_XLSB, STARTUP_FILE_NAME_XLSM, STARTUP_FILE_NAME_XLS}
            For Each strPossibleFile In arrPossibleStartupFiles
                strMainExe = FileSystemWrapper.SafeFolder(strPath) + strPossibleFile
                If Not File.Exists(strMainExe) Then
                    ' Cleared on each miss, so the result is "" when no candidate exists.
                    strMainExe = ""
                Else
                    Exit For
                End If
            Next

        Catch objException As Exception
            strMainExe = ""
        End Try

        Return strMainExe
    End Function
    
End Class
