Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration

''' <summary>
''' Builds the workspace folder paths. Workspaces live below the workspaces folder of the main
''' folder unless their path names another place; every folder returned ends in a separator.
''' None of the getters checks that the folder exists.
''' </summary>
Public Class WorkspaceFileSystem

    Private Const FOLDER_WORKSPACES As String = "Workspaces\"
    Private Const FOLDER_BACKUP As String = "Backups\"
    Private Const FOLDER_ARCHIVED_DATA As String = "Archived Data\"
    Private Const FOLDER_UPGRADE_BACKUP As String = "Upgrade Backups\"
    Private Const FOLDER_UPGRADE_LOG As String = "Logs\Upgrade\"
    Private Const FOLDER_GET_DATA_LOG As String = "Logs\Get Data\"
    Private Const FOLDER_AUTO_UPLOAD_LOG As String = "Logs\Auto Upload\"

    Private Sub New()
    End Sub

    Public Shared Function GetWorkspacesFolder() As String
        Return AppSpaceFileSystem.GetMainFolder() & FOLDER_WORKSPACES
    End Function

    ''' <summary>
    ''' A relative path is a subfolder of the workspaces folder. The UNC path stands in when the
    ''' path does not exist.
    ''' </summary>
    Public Shared Function GetWorkspaceFolder(ByVal objWorkspace As Data.Configuration.Workspace) As String
        Dim strPath As String = GetAbsoluteFolder(objWorkspace.WorkspacePath)
        Dim strUNCPath As String = GetAbsoluteFolder(objWorkspace.WorkspaceUNCPath)

        If Not FileSystemWrapper.FolderExists(strPath) AndAlso strUNCPath.Length > 0 AndAlso FileSystemWrapper.FolderExists(strUNCPath) Then strPath = strUNCPath
        Return strPath
    End Function

    Private Shared Function GetAbsoluteFolder(ByVal strPath As String) As String
        strPath = ValidationWrapper.SafeString(strPath, "")
        If strPath.Length > 0 AndAlso FileSystemWrapper.IsRelativePath(strPath) Then strPath = FileSystemWrapper.CreateAbsolutePath(strPath, GetWorkspacesFolder())
        Return FileSystemWrapper.SafeFolder(strPath)
    End Function

    ''' <summary>
    ''' Empty when no workspace is active.
    ''' </summary>
    Public Shared Function GetActiveWorkspaceFolder() As String
        Dim objWorkspace As Data.Configuration.Workspace = ActiveAppSpace.Singleton.Workspaces.ActiveWorkspace
        If objWorkspace Is Nothing Then Return ""
        Return GetWorkspaceFolder(objWorkspace)
    End Function

    Public Shared Function GetWorkspaceBackupFolder() As String
        Return GetActiveWorkspaceFolder() & FOLDER_BACKUP
    End Function

    Public Shared Function GetWorkspaceArchivedDataFolder() As String
        Return GetActiveWorkspaceFolder() & FOLDER_ARCHIVED_DATA
    End Function

    Public Shared Function GetWorkspaceUpgradeBackupFolder() As String
        Return GetActiveWorkspaceFolder() & FOLDER_UPGRADE_BACKUP
    End Function

    Public Shared Function GetWorkspaceUpgradeLogFolder() As String
        Return GetActiveWorkspaceFolder() & FOLDER_UPGRADE_LOG
    End Function

    Public Shared Function GetGetDataLogFolder() As String
        Return GetActiveWorkspaceFolder() & FOLDER_GET_DATA_LOG
    End Function

    Public Shared Function GetAutoUploadLogFolder() As String
        Return GetActiveWorkspaceFolder() & FOLDER_AUTO_UPLOAD_LOG
    End Function

End Class
