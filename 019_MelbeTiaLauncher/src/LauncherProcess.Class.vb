' Finds installation folders next to the launcher and starts the chosen one.
' LaunchInstallation(Boolean) first tries the name saved in the launcher's INI file, falls back to
' scanning the launcher's subfolders, launches a lone match directly and asks through
' FormSelectInstallation when there are several. A folder counts as an installation only when
' GetStartupPath finds one of four startup files in it, and that same file is the one started. The
' dialog's checkbox decides whether the chosen name is saved to the INI file or cleared from it.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Diagnostics

Public Class LauncherProcess
    Private Const STARTUP_FILE_NAME_XLSB As String = "Startup.xlsb"
    Private Const STARTUP_FILE_NAME_XLSM As String = "Startup.xlsm"
    Private Const STARTUP_FILE_NAME_XLS As String = "Startup.xls"
    Private Const STARTUP_FILE_NAME_EXE As String = "MelbeTia.Startup.exe"
    Private m_objInstallations As Installations
    ''' <summary>
    ''' Set only by DetectDefaultInstallation and by a dialog choice; Nothing means no usable
    ''' default.
    ''' </summary>
    Private m_objDefaultInstallation As Installation
    Private m_objLauncherIniFile As LauncherIniFile
    Public Sub New()
        Dim strLauncherPath As String = System.Reflection.Assembly.GetCallingAssembly.Location
        ' The INI path is built from the folder and base name of the calling assembly, with ".ini"
        ' appended.
        Dim strIniFilePath As String = FileSystemWrapper.GetFolder(strLauncherPath) & FileSystemWrapper.GetFileNoExtension(strLauncherPath) & ".ini"

        m_objInstallations = New Installations
        m_objLauncherIniFile = New LauncherIniFile(strIniFilePath)
    End Sub
    Public ReadOnly Property Installations As Installations
        Get
            Return m_objInstallations
        End Get
    End Property
    Public ReadOnly Property DefaultInstallation As Installation
        Get
            Return m_objDefaultInstallation
        End Get
    End Property
    Public Sub LaunchInstallation(ByVal bolDetectDefault As Boolean)
        Dim objInstallationToLaunch As Installation = Nothing
        Dim intInstallationsCount As Integer

        If bolDetectDefault Then
            DetectDefaultInstallation()
            objInstallationToLaunch = m_objDefaultInstallation
        End If

        ' A valid default skips the folder scan, so Installations then keeps the empty collection
        ' from the constructor.
        If objInstallationToLaunch Is Nothing Then
            DetectInstallations()
        End If

        If objInstallationToLaunch Is Nothing Then
            intInstallationsCount = m_objInstallations.Count

            ' One installation is launched without asking; none shows an error and launches
            ' nothing.
            If intInstallationsCount = 1 Then
                objInstallationToLaunch = m_objInstallations.ItemByIndex(0)
            ElseIf intInstallationsCount > 1 Then
                ' Returns Nothing when the dialog is not accepted, and the check below then
                ' launches nothing.
                objInstallationToLaunch = SelectInstallation()
            Else
                objInstallationToLaunch = Nothing
                MessageBox.Show("There are no installations available to launch.", "Cannot find installations", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        If Not objInstallationToLaunch Is Nothing Then
            LaunchInstallation(objInstallationToLaunch)
        End If
    End Sub
    Private Sub DetectDefaultInstallation()
        Dim strDefaultInstallationName As String
        Dim strLauncherPath As String = System.Reflection.Assembly.GetCallingAssembly.Location
        Dim strCurrentFolderInstallationPath As String

        ' Cleared first so a default from an earlier call is not reused when the saved name is
        ' empty or its folder has no startup file.
        m_objDefaultInstallation = Nothing

        strDefaultInstallationName = m_objLauncherIniFile.DefaultInstallationName
        If strDefaultInstallationName.Length > 0 Then
            ' The saved name is treated as a subfolder of the launcher's folder, not as a full
            ' path.
            strCurrentFolderInstallationPath = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder(strLauncherPath) & strDefaultInstallationName)
            If ValidatePath(strCurrentFolderInstallationPath) Then
                m_objDefaultInstallation = New Installation(strCurrentFolderInstallationPath)
            End If
        End If
    End Sub
    Private Sub DetectInstallations()
        Dim objInstallation As Installation
        Dim strLauncherPath As String = System.Reflection.Assembly.GetCallingAssembly.Location
        Dim strParentFolder As String = FileSystemWrapper.GetFolder(strLauncherPath)
        Dim astrFolders As String()

        ' Replaced on every scan, so a collection handed out earlier does not change.
        ' GetDirectories lists only direct subfolders, and its errors are not caught here.
        m_objInstallations = New Installations

        astrFolders = IO.Directory.GetDirectories(strParentFolder)
        For Each strDirectory As String In astrFolders
            If ValidatePath(strDirectory) Then
                objInstallation = New Installation(strDirectory)
                m_objInstallations.AddInstallation(objInstallation)
                objInstallation = Nothing
            End If
        Next
    End Sub
    Private Function SelectInstallation() As Installation
        Dim objFormSelectInstallation As FormSelectInstallation

        objFormSelectInstallation = New FormSelectInstallation
        objFormSelectInstallation.Installations = m_objInstallations
        objFormSelectInstallation.SelectedInstallation = m_objDefaultInstallation
        objFormSelectInstallation.ShowDialog()

        ' Only an OK result yields a choice; an unchecked box erases the saved name so the next
        ' run scans again.
        If objFormSelectInstallation.DialogResult = DialogResult.OK Then
            SelectInstallation = objFormSelectInstallation.SelectedInstallation

            If objFormSelectInstallation.DefaultSelectedInstallation Then
                ' The folder name, not the path, is saved, matching how DetectDefaultInstallation
                ' rebuilds the path.
                m_objLauncherIniFile.DefaultInstallationName = SelectInstallation.Name
                m_objDefaultInstallation = SelectInstallation
            Else
                m_objLauncherIniFile.DefaultInstallationName = ""
                m_objDefaultInstallation = Nothing
            End If
        Else
            SelectInstallation = Nothing
        End If
    End Function
    ''' <summary>
    ''' Three attempts, each only if no process came back before: run the .exe, open the file in
    ''' Excel, then shell-open it. Only a failure of the last attempt is reported.
    ''' </summary>
    Private Sub LaunchInstallation(ByVal objInstallation As Installation)
        Dim objProcess As Process = Nothing
        Dim objProcessStartInfo As ProcessStartInfo
        Dim strStartupPath As String = GetStartupPath(objInstallation.Path)

        Try
            ' Only an .exe startup file is run directly, without the shell; an exception falls
            ' through to the Excel attempt.
            If FileSystemWrapper.GetFileExtension(strStartupPath).ToLower = "exe" AndAlso objProcess Is Nothing Then
                objProcessStartInfo = New ProcessStartInfo()
                objProcessStartInfo.CreateNoWindow = False
                objProcessStartInfo.UseShellExecute = False
                objProcessStartInfo.FileName = strStartupPath
                objProcess = Process.Start(objProcessStartInfo)
            End If
        Catch ex As Exception
        End Try

        Try
            If objProcess Is Nothing Then
                objProcessStartInfo = New ProcessStartInfo()
                objProcessStartInfo.CreateNoWindow = False
                objProcessStartInfo.UseShellExecute = True
                objProcessStartInfo.FileName = "excel.exe"
                ' The path is quoted so spaces in it survive, with /x passed to Excel ahead of it.
                objProcessStartInfo.Arguments = "/x """ & strStartupPath & """"
                objProcessStartInfo.WindowStyle = ProcessWindowStyle.Maximized
                objProcess = Process.Start(objProcessStartInfo)
            End If
        Catch ex As Exception
        End Try

        Try
            If objProcess Is Nothing Then
                objProcessStartInfo = New ProcessStartInfo()
                objProcessStartInfo.CreateNoWindow = False
                objProcessStartInfo.UseShellExecute = True
                ' Hands the file to whatever program the shell has registered for its extension.
                objProcessStartInfo.Verb = "Open"
                objProcessStartInfo.FileName = strStartupPath
                objProcessStartInfo.WindowStyle = ProcessWindowStyle.Maximized
                objProcess = Process.Start(objProcessStartInfo)
            End If
        Catch ex As Exception
            MessageBox.Show("The installation could not be started." & vbCrLf & ex.Message, "Cannot launch installation", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Function ValidatePath(ByVal strPath As String) As Boolean
        Try
            Dim strStartupPath As String = GetStartupPath(strPath)
            ValidatePath = strStartupPath.Length > 0
        Catch ex As Exception
            ValidatePath = False
        End Try
    End Function
    Private Function GetStartupPath(ByVal strPath As String) As String
        Dim strStartupPath As String = ""

        Try
            ' First try with the .exe file
            Dim astrStartupFiles As String() = {STARTUP_FILE_NAME_EXE, STARTUP_FILE_NAME_XLSB, STARTUP_FILE_NAME_XLSM, STARTUP_FILE_NAME_XLS}
            For Each strStartupFile As String In astrStartupFiles
                strStartupPath = FileSystemWrapper.SafeFolder(strPath) & strStartupFile
                If System.IO.File.Exists(strStartupPath) Then
                    Exit For
                Else
                    ' Reset on each miss so that after the loop the variable holds either an
                    ' existing file's path or an empty string.
                    strStartupPath = ""
                End If
            Next

        Catch ex As Exception
            strStartupPath = ""
        End Try

        GetStartupPath = strStartupPath
    End Function
End Class
