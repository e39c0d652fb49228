' Builds the file and folder paths the application uses, mostly by appending fixed relative paths
' to one cached system folder. That folder comes from the entry assembly's location or from
' SetSystemFolder. Product-specific paths add the product name, and the app-data paths also add
' the product version, both read from ActiveAppSpace.Singleton's initialisation options. The
' cached system folder is the only shared state, and every public member is shared. Each derived
' path follows whatever the cache holds at call time, so after SetSystemFolder every later lookup
' moves with it. Most getters only build strings; a few probe the disk for files or folders.
Imports MelbeTia.Core
Public Class AppSpaceFileSystem

    ''' <summary>
    ''' Public file names that the three GetImageResource functions append to whichever images
    ''' folder GetImagesResourceFolder picks.
    ''' </summary>
    Public Const APPLICATION_LOGO_FILE As String = "Application Logo.jpg"
    Public Const APPLICATION_PROGRESS_LOGO_FILE As String = "Application Progress Logo.gif"
    Public Const SPLASH_SCREEN_FILE As String = "Application Splash Screen.jpg"
    Public Const DEPRECATED_SYSTEM_FOLDER_NAME As String = "System"

    '------------------------------------------------------------------------
    'Main Folders

    Private Const FOLDER_RESOURCES As String = "Resources\"
    ''' <summary>
    ''' Every relative folder constant ends in a backslash, so it can be appended straight after
    ''' GetSystemFolder() and followed directly by a file name.
    ''' </summary>
    Private Const FOLDER_RESOURCES_ACCOUNT_HIERARCHIES As String = "Resources\Account Hierarchies\"
    Private Const FOLDER_RESOURCES_CONFIGURATION As String = "Resources\Configuration\"
    Private Const FOLDER_RESOURCES_DATA_FILES_INTERFACES As String = "Resources\Data Files\Interfaces\"
    Private Const FOLDER_RESOURCES_DATA_FILES_INTERFACES_MYOB As String = "Resources\Data Files\Interfaces\MYOB\"
    Private Const FOLDER_RESOURCES_DATA_FILES_INTERFACES_GALTAREX As String = "Resources\Data Files\Interfaces\GALTAREX\"
    Private Const FOLDER_RESOURCES_DATA_FILES_INTERFACES_QUICKBOOKS As String = "Resources\Data Files\Interfaces\Quickbooks\"
    Private Const FOLDER_RESOURCES_DATA_FILES_INTERFACES_XERO As String = "Resources\Data Files\Interfaces\Xero\"
    Private Const FOLDER_RESOURCES_DATA_FILES_SAMPLES As String = "Resources\Data Files\Samples\"
    Private Const FOLDER_RESOURCES_DATA_FILES_CUSTOM As String = "Resources\Data Files\Custom\"

    ''' <summary>
    ''' Cached system folder shared by every path getter; Nothing or an empty string means it is
    ''' unresolved, and the next GetSystemFolder call resolves it again.
    ''' </summary>
    Private Shared m_strSystemFolder As String

    ''' <summary>
    ''' The constructor is private, so the class is never instantiated from outside and is used only
    ''' through its shared members.
    ''' </summary>
    Private Sub New()
        m_strSystemFolder = ""
    End Sub

    Public Shared Function GetAppDataFolder() As String
        Const FUNCTION_NAME As String = "GetAppDataFolder"
        Dim strFolder As String
        Try
            Dim appSpace = ActiveAppSpace.Singleton
            Dim initialisationOptions = appSpace.InitialisationOptions
            ' Example: with product name Prod and version 2.0, the result is the SafeFolder form
            ' of the roaming app-data folder followed by Prod\2.0\. No separator is added here
            ' between that folder and the product name. Any exception, including one from reading
            ' ActiveAppSpace, returns "" instead of propagating, so callers must expect an empty
            ' string.
            strFolder = FileSystemWrapper.SafeFolder(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)) & initialisationOptions.ProductName & "\" & initialisationOptions.ProductVersion & "\"
            Return strFolder
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Function GetTempAppDataFolder() As String
        Const FUNCTION_NAME As String = "GetTempAppDataFolder"
        Dim strFolder As String
        Try
            Dim appSpace = ActiveAppSpace.Singleton
            Dim initialisationOptions = appSpace.InitialisationOptions
            ' Same Prod\2.0\ layout as GetAppDataFolder, but rooted at the fixed local C:\Temp\
            ' folder, and it likewise returns "" on any exception.
            strFolder = FileSystemWrapper.SafeFolder("C:\Temp\") & initialisationOptions.ProductName & "\" & initialisationOptions.ProductVersion & "\"
            Return strFolder
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Function GetRibbonIniFileFolder() As String
        Const FUNCTION_NAME As String = "GetRibbonIniFileFolder"
        Dim strPath As String
        strPath = GetAppDataFolder()
        ' When app data resolves to a network path, the ribbon ini folder switches to the local
        ' C:\Temp-based folder; otherwise the app-data folder is used unchanged.
        If FileSystemWrapper.IsNetworkPath(strPath) Then strPath = GetTempAppDataFolder()
        Return strPath
    End Function

    Public Shared Function GetCodeWorkbookFileName() As String
        Const FUNCTION_NAME As String = "GetCodeWorkbookFileName"

        Dim strFolder As String
        Dim strFileName As String
        Dim bolOpen As Boolean

        ' Probes the system folder for BudgetLink.xls, then .xlsm, then .xlsb, and returns the
        ' first full path that exists. The oldest format wins when several exist. If only the
        ' .xlsb file is present, the result is the system folder followed by BudgetLink.xlsb; if
        ' none exist, the result is "".
        strFolder = GetSystemFolder()
        '----------------------------
        'Cater for Older Workbook formats
        strFileName = strFolder & "BudgetLink.xls"
        bolOpen = System.IO.File.Exists(strFileName)
        If bolOpen = False Then
            strFileName = strFolder & "BudgetLink.xlsm"
            bolOpen = System.IO.File.Exists(strFileName)
        End If
        If bolOpen = False Then
            strFileName = strFolder & "BudgetLink.xlsb"
            bolOpen = System.IO.File.Exists(strFileName)

        End If
        If bolOpen = False Then
            strFileName = ""
        End If
        '----------------------------

        Return strFileName
    End Function

    Public Shared Function GetMainFolder() As String
        ' Derived from the current system folder through GetFolder, so it moves whenever
        ' SetSystemFolder changes the cache; both launcher paths are built from it.
        Return FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder(GetSystemFolder))
    End Function

    Public Shared Function GetSystemFolder() As String

        Const FUNCTION_NAME As String = "GetSystemFolder"

        Try
            ' Resolves lazily and only while the cache is empty, so a value supplied by
            ' SetSystemFolder is kept. If resolving throws, for example when there is no managed
            ' entry assembly, the cache is left as "" and the next call tries again.
            If m_strSystemFolder Is Nothing OrElse m_strSystemFolder.Length = 0 Then
                m_strSystemFolder = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder(System.Reflection.Assembly.GetEntryAssembly.Location))
            End If
        Catch ex As Exception
            m_strSystemFolder = ""
        End Try
        Return m_strSystemFolder
    End Function

    Public Shared Sub SetSystemFolder(strFolder As String)
        ' The value is stored exactly as given, and every getter appends relative paths directly
        ' to it. A folder without a trailing backslash, such as C:\App, therefore yields
        ' C:\AppResources\. Passing "" makes the next GetSystemFolder call resolve the folder from
        ' the entry assembly again.
        m_strSystemFolder = strFolder
    End Sub

    Public Shared Function IsSystemFolder(strPath As String) As Boolean
        Const FUNCTION_NAME As String = "IsSystemFolder"
        'Checks if the specified folder has been used before for a BudgetLink Installation

        Dim bolResult As Boolean = False
        ' The folder goes through SafeFolder before the marker file names are concatenated onto
        ' it.
        strPath = FileSystemWrapper.SafeFolder(strPath)

        ' Each probe runs only while nothing has been found, so the first existing marker stops
        ' the search. The result is True if any one of six files exists: three BudgetLink workbook
        ' formats, two core add-in formats or the core DLL.
        If bolResult = False Then
            bolResult = System.IO.File.Exists(strPath & "BudgetLink.xls")
        End If
        If bolResult = False Then
            bolResult = System.IO.File.Exists(strPath & "BudgetLink.xlsm")
        End If
        If bolResult = False Then
            bolResult = System.IO.File.Exists(strPath & "BudgetLink.xlsb")
        End If

        If bolResult = False Then
            bolResult = System.IO.File.Exists(strPath & "MelbeTia.Core.xla")
        End If
        If bolResult = False Then
            bolResult = System.IO.File.Exists(strPath & "MelbeTia.Core.xlam")
        End If
        If bolResult = False Then
            bolResult = System.IO.File.Exists(strPath & "MelbeTia.Core.dll")
        End If

        Return bolResult

    End Function
#Region "Ribbon File"
    Public Shared Function GetMelbeTiaRibbonFileName() As String
        Dim strFileName As String
        ' Built without an existence check; callers must test the file themselves.
        strFileName = GetSystemFolder() & "MelbeTia.Ribbon.xlam"
        Return strFileName
    End Function
#End Region

#Region "Configuration Folders"

    Public Shared Function GetResourcesConfigurationFolder() As String
        Dim strFolder As String
        strFolder = GetSystemFolder() & FOLDER_RESOURCES_CONFIGURATION
        Return strFolder
    End Function


#End Region

#Region "Data File Samples"

    Public Shared Function GetDataFileSamplesFolder() As String
        Dim strFolder As String
        strFolder = GetSystemFolder() & FOLDER_RESOURCES_DATA_FILES_SAMPLES
        Return strFolder
    End Function

#End Region

#Region "Custom Folders"

    Public Shared Function GetCustomDataFilesFolder() As String
        Dim strFolder As String
        strFolder = GetSystemFolder() & FOLDER_RESOURCES_DATA_FILES_CUSTOM
        Return strFolder
    End Function

#End Region

#Region "Product Files"

    Public Shared Function GetProductFolder() As String
        ' Example: with system folder C:\App\ and product Prod, the result is
        ' C:\App\Products\Prod\. GetDocumentsFolder and GetEULAPath extend this path.
        Dim strFolder As String = GetSystemFolder() & "Products\" & ActiveAppSpace.Singleton.InitialisationOptions.ProductName & "\"
        Return strFolder
    End Function

    Public Shared Function GetDocumentsFolder() As String
        Dim strFolder As String = GetProductFolder() & "Documents\"
        Return strFolder
    End Function

    Public Shared Function GetEULAPath() As String
        Dim strPath As String = GetDocumentsFolder() + "EULA.pdf"
        Return strPath
    End Function

#End Region

#Region "Data File Interface Folders"

    Public Shared Function GetDataFileInterfacesFolder() As String
        Dim strFolder As String
        strFolder = GetSystemFolder() & FOLDER_RESOURCES_DATA_FILES_INTERFACES
        Return strFolder
    End Function

    Public Shared Function GetDataFileInterfacesFolder_MYOB() As String
        Dim strFolder As String
        strFolder = GetSystemFolder() & FOLDER_RESOURCES_DATA_FILES_INTERFACES_MYOB
        Return strFolder
    End Function

    Public Shared Function GetDataFileInterfacesFolder_GALTAREX() As String
        Dim strFolder As String
        strFolder = GetSystemFolder() & FOLDER_RESOURCES_DATA_FILES_INTERFACES_GALTAREX
        Return strFolder
    End Function

    Public Shared Function GetDataFileInterfacesFolder_Quickbooks() As String
        Dim strFolder As String
        strFolder = GetSystemFolder() & FOLDER_RESOURCES_DATA_FILES_INTERFACES_QUICKBOOKS
        Return strFolder
    End Function

    Public Shared Function GetDataFileInterfacesFolder_Xero() As String
        Dim strFolder As String
        strFolder = GetSystemFolder() & FOLDER_RESOURCES_DATA_FILES_INTERFACES_XERO
        Return strFolder
    End Function
#End Region

#Region "Data File Collections"

    Public Shared Function GetDataFiles_Samples() As String()

        Dim arrResult() As String
        Dim strFolder As String

        Try
            strFolder = GetDataFileSamplesFolder()
            ' Any exception while listing the .mdb and .accdb files yields an empty array rather
            ' than reaching the caller.
            arrResult = FileSystemWrapper.GetFiles(strFolder, ".mdb", ".accdb")

            Return arrResult
        Catch ex As Exception
            Return New String() {}
        End Try

    End Function

    Public Shared Function GetDataFiles_Custom() As String()

        Dim strFolder As String = GetCustomDataFilesFolder()
        ' Returns the subfolders of the custom data folder, not files. Unlike GetDataFiles_Samples
        ' it has no Try, so any exception from GetFolders reaches the caller.
        Dim strFolders() As String = FileSystemWrapper.GetFolders(strFolder)

        Return strFolders

    End Function

#End Region

#Region "Database Interfaces"

    Public Shared Function GetGALTAREXConnectionFileName() As String
        Dim strFileName As String
        ' The interfaces root plus the GALTAREX\ literal spells the same folder as
        ' FOLDER_RESOURCES_DATA_FILES_INTERFACES_GALTAREX. The Xero files below use XERO\, which
        ' matches the Xero\ constant on the case-insensitive Windows file system.
        strFileName = GetDataFileInterfacesFolder() & "GALTAREX\GALTAREX.ini"
        Return strFileName
    End Function

    Public Shared Function GetXero10AConnectionFileName() As String
        Dim strFileName As String
        strFileName = GetDataFileInterfacesFolder() & "XERO\Xero_10A.ini"
        Return strFileName
    End Function

    Public Shared Function GetXero20ConnectionFileName() As String
        Dim strFileName As String
        strFileName = GetDataFileInterfacesFolder() & "XERO\Xero_20.ini"
        Return strFileName
    End Function

  
#End Region

#Region "Resources Folder Path"
    Public Shared Function GetResourcesFolder() As String
        Return GetSystemFolder() & FOLDER_RESOURCES
    End Function

    Public Shared Function GetWorkspaceSystemFilesResourceFolder() As String
        Dim strFolder As String = GetResourcesFolder() & "Workspace\System Files\"
        Return strFolder
    End Function

    Public Shared Function GetWorkspaceAdditionalFilesResourceFolder() As String
        Dim strFolder As String = GetResourcesFolder() & "Workspace\Additional Files\"
        Return strFolder
    End Function

    Public Shared Function GetResourcesLauncherExePath() As String
        ' Points inside Resources\Codebase\Launcher; GetLauncherExePath instead points at an
        ' executable of the same name directly under the main folder.
        Return GetResourcesFolder() & "Codebase\Launcher\" & ActiveAppSpace.Singleton.InitialisationOptions.ProductName & ".exe"
    End Function

    Public Shared Function GetImagesResourceFolder() As String
        ' On Error Resume Next means a failing step is skipped and strResult stays empty, so the
        ' next candidate folder is still tried. The product's Images folder is preferred; the
        ' shared Resources\Images folder is used only when the product folder is absent.
        On Error Resume Next
        Dim strResult As String = ""
        Dim strFolder As String
        'Try the product folder first
        If strResult.Length = 0 Then
            strFolder = GetProductFolder() & "Images\"
            If FileSystemWrapper.FolderExists(strFolder) Then
                strResult = strFolder
            End If
        End If
        'Try the resources folder
        If strResult.Length = 0 Then
            strFolder = GetResourcesFolder() & "Images\"
            If FileSystemWrapper.FolderExists(strFolder) Then
                strResult = strFolder
            End If
        End If
        ' When neither folder exists, the empty result is still passed through SafeFolder, and the
        ' image getters append their file names to whatever it returns.
        strResult = FileSystemWrapper.SafeFolder(strResult)
        Return strResult
    End Function

    Public Shared Function GetImageResourceProgressLogoFile() As String
        Dim strFileName As String
        strFileName = GetImagesResourceFolder() & APPLICATION_PROGRESS_LOGO_FILE
        Return strFileName
    End Function

    Public Shared Function GetImageResourceSplashScreenFile() As String
        Dim strFileName As String
        strFileName = GetImagesResourceFolder() & SPLASH_SCREEN_FILE
        Return strFileName
    End Function

    Public Shared Function GetImageResourceApplicationLogoFile() As String
        Dim strFileName As String
        strFileName = GetImagesResourceFolder() & APPLICATION_LOGO_FILE
        Return strFileName
    End Function


    Public Shared Function GetLauncherExePath() As String
        ' Executable and ini file share the product name and sit side by side in the main folder.
        Return GetMainFolder() & ActiveAppSpace.Singleton.InitialisationOptions.ProductName & ".exe"
    End Function

    Public Shared Function GetLauncherIniPath() As String
        Return GetMainFolder() & ActiveAppSpace.Singleton.InitialisationOptions.ProductName & ".ini"
    End Function


#End Region

#Region "System Resources Folder Actions"
    Public Shared Sub OpenSystemListsWorkbook()

    End Sub
#End Region

#Region "Logs Folders"
    Public Shared Function GetSoftwareLogsFolder() As String
        Dim strFolder As String = GetSystemFolder() & "Logs\Software Logs\"
        Return strFolder
    End Function

#End Region

    Public Shared Function GetMYOBODBCConfigurationFile() As String
        On Error Resume Next
        ' With On Error Resume Next, a failure while building the path skips the Return, so the
        ' function returns Nothing instead of throwing; the two ini getters below behave the same
        ' way.
        Return GetDataFileInterfacesFolder_MYOB() & "MYOBODBC.ini"
    End Function

    Public Shared Function GetMySQLConfigurationIniFile() As String
        On Error Resume Next
        ' Path.Combine adds no extra separator here, because the configuration folder already ends
        ' in a backslash.
        Return System.IO.Path.Combine(GetResourcesConfigurationFolder(), "MySQL.ini")
    End Function

    Public Shared Function GetSQLServerConfigurationIniFile() As String
        On Error Resume Next
        Return System.IO.Path.Combine(GetResourcesConfigurationFolder(), "SQLServer.ini")
    End Function

#Region "Temp Folders"
    Public Shared Function GetGlobalTempFolder() As String

        Dim strProductName As String = ActiveAppSpace.Singleton.InitialisationOptions.ProductName
        ' Takes the drive that GetDrive extracts from the user temp folder, appends
        ' Temp\<product>\, and normalises the whole path through SafeFolder again. The result is
        ' therefore shared by all users on that drive, unlike GetUsersTempFolder.
        Dim strTempFolder As String = FileSystemWrapper.SafeFolder(FileSystemWrapper.SafeFolder(FileSystemWrapper.GetDrive(FileSystemWrapper.GetTempFolder())) & "Temp\" & strProductName & "\")
        Return strTempFolder

    End Function

    Public Shared Function GetUsersTempFolder() As String

        Dim strProductName As String = ActiveAppSpace.Singleton.InitialisationOptions.ProductName
        ' The per-user temp folder is followed by the product name, for example <user temp>\Prod\.
        Dim strTempFolder As String = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetTempFolder()) & strProductName & "\"
        Return strTempFolder

    End Function

    Public Shared Function GetUsersTempGetDataFolder() As String
        ' The Get Data subfolder inherits the per-user location, so each user gets a separate
        ' copy.
        Return GetUsersTempFolder() & "Get Data\"
    End Function
#End Region

End Class
