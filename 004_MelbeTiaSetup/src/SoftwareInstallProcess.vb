' Installs the software by moving the current system folder into the chosen path and moving the
' workspaces folder beside it. It then records the new location and product details and refreshes
' the launcher. InstallSoftware runs these steps in order, stops the move chain at the first
' failure, and reports through whichever ScrollingProgressEvents object the owner assigns,
' indenting nested messages. InstallationPath must be set before InstallSoftware is called.
Option Explicit On
Option Strict On

Imports ADODB

Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Processes
Imports MelbeTia.Upgrade

Public Class SoftwareInstallProcess

    ''' <summary>
    ''' Empty until the owner sets it.
    ''' </summary>
    Private m_strInstallationPath As String = ""
    Private m_objEvents As ScrollingProgressEvents = New ScrollingProgressEvents()

    Public Property Events() As ScrollingProgressEvents
        Get
            Return m_objEvents
        End Get
        Set(ByVal value As ScrollingProgressEvents)
            m_objEvents = value
        End Set
    End Property
    Public Property InstallationPath() As String
        Get
            Return m_strInstallationPath
        End Get
        Set(ByVal Value As String)
            m_strInstallationPath = Value
        End Set
    End Property
    Public Function InstallSoftware() As Boolean
        Dim bolSuccess As Boolean = True

        m_objEvents.AddProgressTextEvent.FireEvent("Installing software.")
        ' Matched by the Disindent below, which every path reaches unless an exception escapes.
        m_objEvents.IndentProgressTextEvent.FireEvent()


        If bolSuccess Then bolSuccess = MoveInstallationFolder(m_strInstallationPath)
        ' Kept separately because the workspace move overwrites bolSuccess.
        Dim bolInstallationMoved As Boolean = bolSuccess

        If bolSuccess Then bolSuccess = MoveWorkspacesFolders(m_strInstallationPath)

        ' Reached whenever the installation files reached the selected path, even if the workspace
        ' move then fails, so the system folder always follows the installation files.
        If bolInstallationMoved Then AppSpaceFileSystem.SetSystemFolder(m_strInstallationPath)

        ' These steps run only when both moves succeeded. They come after SetSystemFolder, and
        ' CopyLauncher looks up its paths through AppSpaceFileSystem.
        If bolSuccess Then
            SetInstallationParameters(m_strInstallationPath)
            CopyLauncher(m_strInstallationPath)
            AutoUploadProcessor.CreateAutoUploadFolders()
        End If

        m_objEvents.DisindentProgressTextEvent.FireEvent()
        If bolSuccess Then
            m_objEvents.AddProgressTextEvent.FireEvent("Finished installing software.")
            m_objEvents.AddProgressTextEvent.FireEvent("")
        Else
            m_objEvents.AddProgressTextEvent.FireEvent("Failed installing software.")
            m_objEvents.AddProgressTextEvent.FireEvent("")
        End If


        Return bolSuccess

    End Function
    ''' <summary>
    ''' Moves the whole system folder to the selected path unless the two are already the same
    ''' folder, in which case nothing moves and the result is True. The function name doubles as the
    ''' result variable.
    ''' </summary>
    Private Function MoveInstallationFolder(ByVal strSelectedPath As String) As Boolean
        Dim strSourceFolder As String
        Dim strDestinationFolder As String

        strSourceFolder = AppSpaceFileSystem.GetSystemFolder()
        strDestinationFolder = strSelectedPath

        If Not FileSystemWrapper.IsFolderEqual(strSourceFolder, strDestinationFolder) Then

            m_objEvents.AddProgressTextEvent.FireEvent("Moving installation files.")
            m_objEvents.IndentProgressTextEvent.FireEvent()

            m_objEvents.AddProgressTextEvent.FireEvent("Source Folder: " & strSourceFolder)
            m_objEvents.AddProgressTextEvent.FireEvent("Destination Folder: " & strDestinationFolder)

            ' MoveFolder's result becomes the function's result and also picks the message below.
            MoveInstallationFolder = FileSystemWrapper.MoveFolder(strSourceFolder, strDestinationFolder, False)

            m_objEvents.DisindentProgressTextEvent.FireEvent()
            If MoveInstallationFolder Then
                m_objEvents.AddProgressTextEvent.FireEvent("Finished moving installation files.")
            Else
                m_objEvents.AddProgressTextEvent.FireEvent("Failed moving installation files.")
            End If

        Else
            MoveInstallationFolder = True
        End If

    End Function
    ''' <summary>
    ''' Puts the workspaces folder beside the installation. The destination is the selected path's
    ''' parent folder joined with the workspaces folder's own name, then passed through SafeFolder.
    ''' </summary>
    Private Function MoveWorkspacesFolders(ByVal strSelectedPath As String) As Boolean
        Dim strSourceFolder As String
        Dim strDestinationFolder As String

        Dim bolMove As Boolean

        strSourceFolder = MelbeTia.Data.Workspace.WorkspaceFileSystem.GetWorkspacesFolder()
        strDestinationFolder = FileSystemWrapper.SafeFolder( _
                            FileSystemWrapper.GetParentFolder(strSelectedPath) _
                                & FileSystemWrapper.GetFolderName(strSourceFolder))

        If Not FileSystemWrapper.IsFolderEqual(strSourceFolder, strDestinationFolder) Then

            ' Moves only when the source exists and the destination does not. A missing source or
            ' an existing destination is left alone and still counts as success, so this code
            ' never overwrites workspaces already at the destination.
            If FileSystemWrapper.FolderExists(strSourceFolder) Then
                If FileSystemWrapper.FolderExists(strDestinationFolder) Then
                    bolMove = False
                Else
                    bolMove = True
                End If
            Else
                bolMove = False
            End If

            If bolMove Then
                m_objEvents.AddProgressTextEvent.FireEvent("Moving workspace folders ...")
                MoveWorkspacesFolders = FileSystemWrapper.MoveFolder(strSourceFolder, strDestinationFolder, False)
                m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(MoveWorkspacesFolders)
            Else
                MoveWorkspacesFolders = True
            End If

        Else
            MoveWorkspacesFolders = True
        End If


    End Function
    ''' <summary>
    ''' Populate runs before the assignments, so the product path, name, version and EULA acceptance
    ''' are applied on top of the loaded user options.
    ''' </summary>
    Private Sub SetInstallationParameters(ByVal strSelectedPath As String)
        Dim objInitialisationOptions As InitialisationOptions
        Dim objUserOptions As MelbeTia.Data.Workspace.UserOptions

        Dim objActiveAppSpace As ActiveAppSpace
        Dim objActiveUserWorkspace As MelbeTia.Data.Workspace.ActiveWorkspace

        m_objEvents.AddProgressTextEvent.FireEvent("Saving installation details in registry ...")

        objActiveAppSpace = ActiveAppSpace.Singleton()
        objActiveUserWorkspace = MelbeTia.Data.Workspace.ActiveWorkspace.Singleton()

        objInitialisationOptions = objActiveAppSpace.InitialisationOptions
        objUserOptions = objActiveUserWorkspace.UserOptions
        objUserOptions.Populate()

        objUserOptions.ProductPath = strSelectedPath
        objUserOptions.ProductName = objInitialisationOptions.ProductName
        objUserOptions.ProductVersion = objInitialisationOptions.ProductVersion
        objUserOptions.AcceptedEULA = True

        ' Success is reported without any check. There is no Try here, so an exception passes up
        ' through InstallSoftware.
        m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(True)

    End Sub
    ''' <summary>
    ''' Errors are only shown as failure text and no result is returned, so InstallSoftware does not
    ''' see a failed launcher copy.
    ''' </summary>
    Private Sub CopyLauncher(ByVal strSelectedPath As String)
        Dim strResourcesLauncherExe As String
        Dim strLauncherExe As String
        Dim strLauncherIni As String
        Dim bolSuccess As Boolean

        Dim objLauncherIniFile As LauncherIniFile

        Try

            m_objEvents.AddProgressTextEvent.FireEvent("Copying latest launcher ...")

            strResourcesLauncherExe = AppSpaceFileSystem.GetResourcesLauncherExePath()
            strLauncherExe = AppSpaceFileSystem.GetLauncherExePath()
            strLauncherIni = AppSpaceFileSystem.GetLauncherIniPath()

            ' The launcher from resources overwrites the installed launcher when it is present.
            If FileSystemWrapper.FileExists(strResourcesLauncherExe) Then
                FileSystemWrapper.CopyFile(strResourcesLauncherExe, strLauncherExe, True)
            End If

            ' The old launcher ini is deleted before the new LauncherIniFile is created on that
            ' path.
            If FileSystemWrapper.FileExists(strLauncherIni) Then
                FileSystemWrapper.DeleteFile(strLauncherIni)
            End If

            objLauncherIniFile = New LauncherIniFile(strLauncherIni)
            ' The default installation is named after the selected folder's name.
            objLauncherIniFile.DefaultInstallationName = FileSystemWrapper.GetFolderName(strSelectedPath)

            bolSuccess = True

        Catch exError As Exception
            bolSuccess = False
        End Try

        m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolSuccess)

    End Sub


End Class
