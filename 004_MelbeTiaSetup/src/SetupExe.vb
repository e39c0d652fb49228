' Runs setup as a chain of separate processes, each started from a different copy of the exe,
' which share state only through SetupIniFile, whose ini always lies beside the running exe.
' Initialise records the starting folder and a per-product temporary folder, copies the code files
' and the ini there, and starts that copy with -r. Run shows the new-installation dialog and, on
' OK, records the chosen folder, copies the ini into it and starts the exe there with -t.
' Terminate removes the temporary folder and its own ini, then starts the launcher when an
' installation folder was recorded.
Option Explicit On
Option Strict On

Imports System.Diagnostics

Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Configuration

Public Class SetupExe

    ''' <summary>
    ''' Copy this exe to the temporary folder and call it with a -r option
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialise()
        Dim objSetupIniFile As SetupIniFile
        Dim strSelfExtractedFolder As String
        Dim strTemporaryFolder As String
        Dim strTemporaryFolderExe As String

        Dim objInitialisationOptions As InitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions

        strSelfExtractedFolder = GetSelfExtractedFolder()

        ' Per-product path. For example, ProductName "Tia" and version "2.0" give SafeFolder(temp)
        ' & "Tia\2.0\Install\", so each product version gets its own temporary folder. The
        ' trailing backslash lets file names be joined on directly.
        strTemporaryFolder = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetTempFolder()) _
                        & objInitialisationOptions.ProductName & "\" _
                        & objInitialisationOptions.ProductVersion & "\" _
                        & "Install\"

        ' The values are written into the ini beside this exe before that ini is copied, so the
        ' temporary copy can read them in Run. InstallationFolder stays empty until the dialog
        ' supplies it.
        objSetupIniFile = New SetupIniFile()
        objSetupIniFile.SelfExtractedFolder = strSelfExtractedFolder
        objSetupIniFile.TemporaryFolder = strTemporaryFolder
        objSetupIniFile.InstallationFolder = ""

        ' Creates the folder and copies the code files first, because the ini copy below needs the
        ' destination folder and hides its own errors.
        CreateTemporaryFolder(objSetupIniFile)
        objSetupIniFile.CopyFile(strSelfExtractedFolder, strTemporaryFolder)

        ' The temporary copy keeps the running exe's file name.
        strTemporaryFolderExe = strTemporaryFolder & FileSystemWrapper.GetFile( _
                                        System.Reflection.Assembly.GetEntryAssembly.Location)

        RunExe(strTemporaryFolderExe, "-r")


    End Sub

    Public Sub Run()
        Dim objSetupIniFile As SetupIniFile
        Dim objFormNewInstallation As FormNewInstallation
        Dim strTemporaryFolderExe As String

        ' Reads the ini beside this exe, which is the one Initialise copied in when this exe is
        ' the temporary copy. An empty SelfExtractedFolder, from a missing file or a missing
        ' value, falls back to this exe's own folder.
        objSetupIniFile = New SetupIniFile()
        If objSetupIniFile.SelfExtractedFolder.Length = 0 Then
            objSetupIniFile.SelfExtractedFolder = GetSelfExtractedFolder()
        End If

        ' The system folder is set before Populate reloads the app space.
        If objSetupIniFile.SelfExtractedFolder.Length > 0 Then AppSpaceFileSystem.SetSystemFolder(objSetupIniFile.SelfExtractedFolder)

        ActiveAppSpace.Singleton.Populate(True)

        objFormNewInstallation = New FormNewInstallation()
        objFormNewInstallation.ShowDialog()

        ' Only OK continues. Any other result starts no further process, so the temporary folder
        ' and ini stay in place.
        If objFormNewInstallation.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK Then

            ' Recorded before the ini is copied, so the copy in the installation folder carries
            ' this value on.
            objSetupIniFile.InstallationFolder = objFormNewInstallation.InstallationPath

            If objSetupIniFile.InstallationFolder.Length > 0 Then
                ' Only the ini is copied here, from this exe's folder into the chosen path, not
                ' the code files.
                objSetupIniFile.CopyFile(FileSystemWrapper.GetFolder( _
                                                    System.Reflection.Assembly.GetEntryAssembly.Location), _
                                                    objFormNewInstallation.InstallationPath)

                strTemporaryFolderExe = objSetupIniFile.InstallationFolder & FileSystemWrapper.GetFile( _
                                                        System.Reflection.Assembly.GetEntryAssembly.Location)
            Else
                ' An exe started from the extracted folder finds the ini Initialise wrote there.
                ' That ini has an empty InstallationFolder but still records the temporary folder.
                strTemporaryFolderExe = objSetupIniFile.SelfExtractedFolder & FileSystemWrapper.GetFile( _
                                                        System.Reflection.Assembly.GetEntryAssembly.Location)
            End If

            RunExe(strTemporaryFolderExe, "-t")

        End If

    End Sub

    Public Sub Terminate()
        Dim objSetupIniFile As SetupIniFile
        Dim strInstallationFolder As String
        Dim strLauncherFolder As String

        ' When this exe runs from the installation folder, this is the ini Run copied there with
        ' InstallationFolder set.
        objSetupIniFile = New SetupIniFile()
        strInstallationFolder = objSetupIniFile.InstallationFolder

        If strInstallationFolder.Length > 0 Then AppSpaceFileSystem.SetSystemFolder(strInstallationFolder)

        ' The temporary folder is removed before the ini that records its path is deleted.
        ' Reversing the order would make TemporaryFolder read as empty.
        DeleteTemporaryFolder(objSetupIniFile)
        objSetupIniFile.DeleteFile()

        ' strInstallationFolder was read before the ini was deleted. The getter returns empty once
        ' the file is gone, so the launcher starts only when a folder was recorded.
        If strInstallationFolder.Length > 0 Then
            strLauncherFolder = AppSpaceFileSystem.GetLauncherExePath()
            RunExe(strLauncherFolder, "")
        End If

    End Sub

    ''' <summary>
    ''' The process is not waited for, and start failures are swallowed. The path is handed on with
    ''' this system's separator, as the started program finds its assemblies beside it.
    ''' </summary>
    Private Sub RunExe(ByVal strExe As String, _
                        ByVal strCommandLine As String)
        Dim strLauncherFolder As String

        strLauncherFolder = AppSpaceFileSystem.GetLauncherExePath()

        Try

            Process.Start(New ProcessStartInfo() With {.CreateNoWindow = False,
                           .UseShellExecute = True,
                           .FileName = strExe.Replace("\", System.IO.Path.DirectorySeparatorChar),
                           .Arguments = strCommandLine,
                           .WindowStyle = ProcessWindowStyle.Normal})

        Catch exError As Exception

        End Try

    End Sub

    Private Sub CreateTemporaryFolder(ByVal objSetupIniFile As SetupIniFile)
        Dim strSource As String
        Dim strDestination As String
        ' The native libraries (*.so here, as kernel32's stand-in) go with the assemblies that call them.
        Dim astrFiles() As String = New String() {"*.dll", "*.exe", "*.so"}
        Dim strFileMask As String
        Dim exError As Exception


        strSource = objSetupIniFile.SelfExtractedFolder
        strDestination = objSetupIniFile.TemporaryFolder


        Try

            If Not FileSystemWrapper.FolderExists(strDestination) Then
                FileSystemWrapper.CreateFolder(strDestination)
            End If

        Catch exError

        End Try

        ' Only the code files are copied. The mask is appended directly, so the source must end
        ' with a separator. Copy errors here are not caught.
        For Each strFileMask In astrFiles
            FileSystemWrapper.CopyFile(strSource & strFileMask, strDestination, True)
        Next


    End Sub
    ''' <summary>
    ''' Deletes the folder named by the ini's TemporaryFolder if it exists, and ignores any error.
    ''' </summary>
    Private Sub DeleteTemporaryFolder(ByVal objSetupIniFile As SetupIniFile)
        Dim strTemporaryFolder As String

        strTemporaryFolder = objSetupIniFile.TemporaryFolder

        Try

            If FileSystemWrapper.FolderExists(strTemporaryFolder) Then
                FileSystemWrapper.DeleteFolder(strTemporaryFolder, True)

            End If

        Catch exError As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same steps as DeleteTemporaryFolder.
    ''' </summary>
    Private Sub CleanTemporaryFolder(ByVal objSetupIniFile As SetupIniFile)
        Dim strTemporaryFolder As String

        strTemporaryFolder = objSetupIniFile.TemporaryFolder

        Try

            If FileSystemWrapper.FolderExists(strTemporaryFolder) Then
                FileSystemWrapper.DeleteFolder(strTemporaryFolder, True)

            End If

        Catch exError As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Folder of the running exe, passed through SafeFolder. CreateTemporaryFolder appends file
    ''' masks straight onto this value.
    ''' </summary>
    Private Function GetSelfExtractedFolder() As String
        Dim strFolder As String

        strFolder = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder( _
                                        System.Reflection.Assembly.GetEntryAssembly.Location))

        GetSelfExtractedFolder = strFolder

    End Function
End Class
