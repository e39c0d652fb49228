Imports MelbeTia.Core.Excel
Imports MelbeTia.Core.Ado
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core

Public Class StartupProcesses
    ''' <summary>
    ''' Always returns False, including when the guide setting is empty or reading it throws.
    ''' Callers are never sent on to the initialisation page from here.
    ''' </summary>
    Public Shared Function ShowGettingStartedGuide() As Boolean
        Dim strStartupGuideUrl As String
        Try
            strStartupGuideUrl = ActiveAppSpace.Singleton.InitialisationOptions.ProductGettingStartedGuide
            If strStartupGuideUrl.Length > 0 Then
                ' The path is quoted so explorer.exe receives it as one argument even when it
                ' contains spaces.
                Shell("explorer.exe """ & strStartupGuideUrl & """", AppWinStyle.MaximizedFocus)
                Return False 'do not show the application initialisation page
            Else
                MessageBox.Show("No getting started guide available.", "Note", MessageBoxButtons.OK)
                Return False 'do not show initialisation
            End If
        Catch exGeneral As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Tries the EULA website first, then the local EULA file. Returns True only when one of
    ''' them was handed off for opening, and False when neither exists or a call throws.
    ''' </summary>
    Public Shared Function ShowEULA() As Boolean
        Dim strUrl As String
        Try
            strUrl = ActiveAppSpace.Singleton.InitialisationOptions.ProductEULAWebsite
            If strUrl.Length > 0 Then
                WebBrowserWrapper.OpenUrl(strUrl)
                Return True
            Else
                strUrl = AppSpaceFileSystem.GetEULAPath
                If FileSystemWrapper.FileExists(strUrl) Then
                    Shell("explorer.exe """ & strUrl & """", AppWinStyle.MaximizedFocus)
                    Return True
                End If
            End If
        Catch exGeneral As Exception
            Return False
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Finds the ribbon add-in beside the startup workbook, chooses a local folder to run it
    ''' from, rebuilds the ribbon ini and copies the binaries there. If the add-in file is
    ''' missing, the local folder stays empty, so the ini records no local folder and nothing is
    ''' copied.
    ''' </summary>
    Public Shared Sub CopyRibbonLocally(ByVal strStartupXls As String)
        Dim strRibbonXlam As String = ""
        Dim strRibbonIniPath As String = ""
        Dim strInstallationFolder As String = ""
        Dim strLocalFolder As String = ""

        'get disk paths
        strRibbonXlam = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder(strStartupXls)) & "MelbeTia.Ribbon.xlam"
        ' Taken before the UNC conversion below, so the installation folder keeps the form of
        ' path the startup workbook was given under.
        strInstallationFolder = FileSystemWrapper.GetFolder(strRibbonXlam)
        strRibbonIniPath = AppSpaceFileSystem.GetRibbonIniFileFolder

        If FileSystemWrapper.FileExists(strRibbonXlam) Then
            strRibbonXlam = FileSystemWrapper.GetUNCPath(strRibbonXlam)

            'if the xlam exists
            strLocalFolder = ActiveAppSpace.Singleton.InitialisationOptions.RibbonPath
            If strLocalFolder.Length > 0 Then
                'if the ribbon ini specifies a local folder to use
                strLocalFolder = FileSystemWrapper.SafeFolder(strLocalFolder)
                If FileSystemWrapper.IsFolderEqual(strLocalFolder, strInstallationFolder) Then 'if the local folder is the same as the installation folder then
                    ' Naming the installation folder as the local folder forces the network
                    ' copy to be used. An empty local folder also skips the copy below.
                    strLocalFolder = "" 'user has overriden the use of a local folder to force the use of the network folder
                End If
            Else
                'no local folder specified, attempt to discover it as follows:
                'run from the application data local folder if the code is being run from a network resource
                If FileSystemWrapper.IsNetworkPath(strRibbonXlam) OrElse
                   FileSystemWrapper.IsGoogleDriveFileStreamFolder(strRibbonXlam) OrElse
                   strRibbonXlam.Contains("&") Then
                    ' Network paths, Google Drive File Stream folders and paths containing "&"
                    ' are not run in place. App data is used instead, or temporary app data
                    ' when app data is itself on the network or contains "&".
                    strLocalFolder = AppSpaceFileSystem.GetAppDataFolder
                    If FileSystemWrapper.IsNetworkPath(strLocalFolder) OrElse strLocalFolder.Contains("&") Then
                        strLocalFolder = AppSpaceFileSystem.GetTempAppDataFolder
                    End If
                Else
                    'else run from installation folder
                    strLocalFolder = FileSystemWrapper.GetFolder(strRibbonXlam)
                End If
            End If
        End If

        'ensure that a previously written ini file is invalidated
        If FileSystemWrapper.FileExists(strInstallationFolder & "MelbeTia.Ribbon.ini") Then
            ' Both possible ini locations are cleared first so a stale ini from an earlier run
            ' cannot be picked up in place of the new one.
            FileSystemWrapper.DeleteFile(strInstallationFolder & "MelbeTia.Ribbon.ini")
        End If
        If FileSystemWrapper.FileExists(strRibbonIniPath & "MelbeTia.Ribbon.ini") Then
            FileSystemWrapper.DeleteFile(strRibbonIniPath & "MelbeTia.Ribbon.ini")
        End If

        ' The ini folder must exist before the ini file object is created for it.
        If Not (FileSystemWrapper.FolderExists(strRibbonIniPath)) Then FileSystemWrapper.CreateFolder(strRibbonIniPath)

        'consequently create a ribbon ini file
        Dim riniFile As Ribbon.Shared.RibbonIniFile
        riniFile = New Ribbon.Shared.RibbonIniFile(strRibbonIniPath)
        riniFile.InstallationFolder = strInstallationFolder
        riniFile.LocalFolder = strLocalFolder

        If strLocalFolder.Length > 0 Then
            ' Compared again because the local folder may have been derived from the UNC form
            ' of the path.
            If Not FileSystemWrapper.IsFolderEqual(strInstallationFolder, strLocalFolder) Then 'if the locations arent the same then
                'copy libraries to the local folder
                If Not FileSystemWrapper.FolderExists(strLocalFolder) Then FileSystemWrapper.CreateFolder(strLocalFolder)
                ' Copies every dll and exe as well as all MelbeTia.Ribbon files, so the
                ' add-in's dependencies sit beside the local copy.
                FileSystemWrapper.CopyFile(strInstallationFolder & "*.dll", strLocalFolder, True)
                FileSystemWrapper.CopyFile(strInstallationFolder & "*.exe", strLocalFolder, True)
                FileSystemWrapper.CopyFile(strInstallationFolder & "MelbeTia.Ribbon.*", strLocalFolder, True)
            End If
        End If
    End Sub
End Class
