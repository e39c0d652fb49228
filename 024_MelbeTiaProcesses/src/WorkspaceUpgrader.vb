Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Ribbon.Shared
Imports MelbeTia.Upgrade

''' <summary>
''' Orchestrates the upgrade of an older workspace into the active one. Callers first set the source
''' folder through PromptUpgradeWorkspacePath or InitialiseUpgrade, then call UpgradeWorkspace. The
''' source folder, the in-place flag and the selected warehouses are kept in fields between those
''' calls.
''' </summary>
Public Class WorkspaceUpgrader
    Implements IScrollingProgressableAction
  
	'  CONSTRUCTORS
	Public Sub New()
		MyBase.New()
    End Sub


  '  IScrollingProgress INTERFACE
      Private ReadOnly Property IScrollingProgress_ActionName() As String Implements IScrollingProgressableAction.ActionName
          Get
              Return "Workspace Upgrade"
          End Get
    End Property
    ''' <summary>
    ''' Shown by the progress dialog. It is read from the application's initialisation options on
    ''' each get.
    ''' </summary>
    Private ReadOnly Property IScrollingProgress_ProductName() As String Implements Core.Dialogs.IScrollingProgressableAction.ProductName
      Get
            Return ActiveAppSpace.Singleton().InitialisationOptions.ProductNameAndVersion
      End Get
    End Property
    Private ReadOnly Property IScrollingProgress_LogFilePath() As String Implements IScrollingProgressableAction.LogFilePath
      Get
          ' Built fresh on every read because the name embeds the current time, so two reads a
          ' second apart give different file names.
          Return GetLogFilePath()    
    End Get
    End Property
    Private ReadOnly Property IScrollingProgress_Events() As Core.ScrollingProgressEvents Implements IScrollingProgressableAction.Events
      Get
          Return m_objEvents    
    End Get
    End Property
    Private ReadOnly Property IScrollingProgress_IsModal() As Boolean Implements IScrollingProgressableAction.IsModal
      Get
          Return True    
    End Get
  End Property
  ''' <summary>
  ''' Entry point the progress dialog calls. It relies on m_objEvents having been set by
  ''' UpgradeWorkspace before the dialog was shown, and the Boolean result of the upgrade is dropped
  ''' here.
  ''' </summary>
  Private Sub IScrollingProgress_Run() Implements IScrollingProgressableAction.Run
      InternalUpgradeWorkspace()
  End Sub

  
  '  MEMBER VARIABLES
  Private m_objUpgradeAlgorithm As UpgradeAlgorithm = New UpgradeAlgorithm()
  ''' <summary>
  ''' Its Events are assigned only in the dialog branch of UpgradeWorkspace.
  ''' </summary>
  Private m_objReportsUpgrader As ReportsUpgrader = New ReportsUpgrader()
  ''' <summary>
  ''' Every progress line goes through this object, so it must be non-Nothing before any Internal
  ''' method runs.
  ''' </summary>
  Private m_objEvents As Core.ScrollingProgressEvents
  
	''' <summary>
	''' Set by the prompt or by InitialiseUpgrade. ValidatePath narrows it to the folder holding the
	''' workspace database, InternalUpgradeDatabases gives it a trailing separator, and an in-place
	''' backup repoints it to the backup folder.
	''' </summary>
	Private m_strSourceFolder As String
	''' <summary>
	''' True when the source folder is the active workspace folder. In that case the backup moves
	''' files instead of copying them, and the transfer of other files and archives is skipped.
	''' </summary>
	Private m_bolInPlaceUpgrade As Boolean
	Private m_bolFlagPromptComplete As Boolean = True
	''' <summary>
	''' Copied from the initialisation options in InitialiseUpgrade; it gates both the warehouse
	''' prompt and the warehouse transfer.
	''' </summary>
	Private m_bolTransferDataWarehousesOnUpgrade As Boolean
  ''' <summary>
  ''' Defaults to a single empty name. The transfer loop skips empty entries, so by default no
  ''' warehouse is copied.
  ''' </summary>
  Private m_strDataWarehouses As String() = New [String](0){""}


  '  PROPERTIES
    Public Property Events() As Core.ScrollingProgressEvents
    Get
      Return m_objEvents
    End Get
    Set(ByVal Value As Core.ScrollingProgressEvents)
      m_objEvents = Value
    End Set
  End Property
  Public Property FlagPromptComplete() As Boolean
    Get
      Return m_bolFlagPromptComplete
    End Get
    Set(ByVal Value As Boolean)
      m_bolFlagPromptComplete = Value
    End Set
  End Property
  ''' <summary>
  ''' File names only, without folders. InternalTransferDataWarehouses joins each one to the source
  ''' folder and to the destination folder.
  ''' </summary>
  Public Property DataWarehouses() As String()
    Get
      Return m_strDataWarehouses
    End Get
    Set(ByVal Value As String())
      m_strDataWarehouses = Value
    End Set
  End Property

  '  METHODS
  Public Function PromptUpgradeWorkspacePath() As String
    Dim bolReturn As Boolean
    Try
      If String.IsNullOrEmpty(m_strSourceFolder) Then
        bolReturn = True
        If bolReturn Then
          m_strSourceFolder = UpgradeDialogs.ShowSelectOldInstallationForm("")
          bolReturn = m_strSourceFolder.Length > 0
        End If
        If bolReturn Then
          bolReturn = ValidatePath()
        End If
      Else
        bolReturn = True
      End If
    Catch ex As Exception
      bolReturn = False
    End Try
    Return m_strSourceFolder
  End Function
    ''' <summary>
    ''' On Error Resume Next makes a failing line be skipped, so the result is whatever ValidatePath
    ''' set. bolCancelled is reported separately from the Boolean result: True means the path is
    ''' valid, not that the user confirmed the prompts.
    ''' </summary>
    Public Function InitialiseUpgrade(ByVal strSourceFolder As String, ByVal bolPromptReports As Boolean, ByVal bolPromptDataWarehouses As Boolean, ByRef bolCancelled As Boolean) As Boolean
        On Error Resume Next
        m_strSourceFolder = strSourceFolder
        InitialiseUpgrade = ValidatePath()
        bolCancelled = False
        m_bolTransferDataWarehousesOnUpgrade = ActiveAppSpace.Singleton.InitialisationOptions.TransferDataWarehousesOnUpgrade

        If InitialiseUpgrade Then
            If bolPromptReports Then
                ' The reports prompt only appears when the validated folder's own name is SYSTEM.
                ' The third argument makes the comparison ignore case, so a source ending in
                ' System matches.
                If String.Compare(MelbeTia.Core.FileSystemWrapper.GetFolderName(m_strSourceFolder), "SYSTEM", True) = 0 Then
                    bolCancelled = Not m_objReportsUpgrader.PromptTransferReports(m_strSourceFolder)
                End If
            End If
        End If

        If InitialiseUpgrade Then
            If bolPromptDataWarehouses Then
                If m_bolTransferDataWarehousesOnUpgrade Then
                    ' Or keeps a cancel from the reports prompt even when the warehouse prompt is
                    ' accepted. Both prompts are still shown in turn.
                    bolCancelled = bolCancelled Or Not PromptTransferDataWarehouses(m_strSourceFolder)
                End If
            End If
        End If
    End Function
  
    ''' <summary>
    ''' Runs in one of two modes. If Events was preset, it runs the upgrade inline and returns its
    ''' result. Otherwise it opens the dialog and returns True as soon as the dialog is shown,
    ''' whatever the later outcome. A Nothing source folder throws on Length and yields False
    ''' through the Catch.
    ''' </summary>
    Public Function UpgradeWorkspace() As Boolean
    Try

      If m_strSourceFolder.Length > 0 Then
        If Not m_objEvents Is Nothing Then
            UpgradeWorkspace = InternalUpgradeWorkspace()
        Else
                    m_objEvents = New ScrollingProgressEvents()
                    ' The reports upgrader shares the same events so its output lands in the same
                    ' scrolling log.
                    m_objReportsUpgrader.Events = m_objEvents

                    Dim objDialog As New MelbeTia.Processes.Shared.MelbeTiaScrollingProgressDialog
                    objDialog.ScrollingProgressableAction = Me
                    ' The dialog cannot be cancelled, so Run always goes through every stage that
                    ' the gating allows.
                    objDialog.AllowCancel = False
                    objDialog.Show()
                    UpgradeWorkspace = True

        End If
      Else
        UpgradeWorkspace = False
      End If
    Catch ex As Exception
      UpgradeWorkspace = False
    End Try
    Return UpgradeWorkspace
  End Function
  ''' <summary>
  ''' Lists the Access files in the source folder that are candidates for transfer and lets the user
  ''' choose among them. It returns False only when a dialog was shown and not closed with Ok.
  ''' </summary>
  Private Function PromptTransferDataWarehouses(ByVal strSystemPath As String) As Boolean
    Dim objSourceFiles As ArrayList
    Dim strFiles As String()
    Dim strFilesPot As String()
    Dim strResourceFolders As String()
    Dim strFilePot As String
    Dim i As Integer
    Dim bolTransfer As Boolean
    Dim objDialog As MultiSelectionDialog
    Dim bolReturn As Boolean

    objSourceFiles = New ArrayList

    ReDim strResourceFolders(1)
    strResourceFolders(0) = FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetWorkspaceSystemFilesResourceFolder)
    strResourceFolders(1) = FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetWorkspaceAdditionalFilesResourceFolder)

    If strSystemPath.Length > 0 Then
      strFilesPot = FileSystemWrapper.GetFiles(strSystemPath, New String() {".mdb", ".accdb"})
      For i = 0 To strFilesPot.Length - 1 Step 1
        strFilePot = FileSystemWrapper.GetFile(strFilesPot(i))
        ' File names beginning with a tilde are never offered.
        If Not strFilePot.Substring(0, 1) = "~" Then
          bolTransfer = True
        Else
          bolTransfer = False
        End If
        If bolTransfer = True Then
          ' A file is also dropped when a file of the same name already exists in either resource
          ' folder. The names are joined by plain concatenation, so these folders are expected to
          ' end with a separator.
          For Each strResourceFolder As String In strResourceFolders
            If FileSystemWrapper.FileExists(strResourceFolder & strFilePot) Then
              bolTransfer = False
            End If
            If bolTransfer = False Then
              Exit For
            End If
          Next strResourceFolder
        End If
        If bolTransfer Then
          ' The two workspace database names are excluded, because the workspace database itself
          ' is upgraded separately rather than transferred.
          If strFilePot <> "MelbeTia Workspace.mdb" Then
            If strFilePot = "BudgetLink Data.mdb" Then
              bolTransfer = False
            End If
          Else
            bolTransfer = False
          End If
        End If
        If bolTransfer Then
          objSourceFiles.Add(strFilePot)
        End If
      Next i
    End If
    strFiles = objSourceFiles.ToArray(GetType([String]))

    If strFiles.Length > 0 Then
      objDialog = New MultiSelectionDialog()
      objDialog.Title = "Select the data warehouses to transfer to the new installation."
      objDialog.Icon = ResourcesHandler.GetApplicationIcon()
      objDialog.Items = strFiles
      ' Every candidate starts selected. MustSelect False lets the user clear them all, which
      ' leaves nothing to transfer.
      objDialog.SelectedItems = strFiles
      objDialog.DialogWidth = 600
      objDialog.MustSelect = False
      objDialog.ShowDialog()
      bolReturn = objDialog.DialogResult = Core.Dialogs._Constants.DialogResultEnum.Ok
      ' The selection replaces the stored list even when the dialog was not confirmed;
      ' InitialiseUpgrade then reports that case as cancelled.
      m_strDataWarehouses = objDialog.SelectedItems
    Else
            ' With nothing to offer, the step counts as accepted and the stored list is left
            ' unchanged.
            bolReturn = True
        End If

    Return bolReturn

  End Function
  ''' <summary>
  ''' Accepts either a folder or a single .mdb file path. For a folder, four candidate files are
  ''' tried in order: the two workspace database names at the top level, then the same two under
  ''' System. The first one found wins, and the source folder becomes that file's folder. For
  ''' example, a folder holding only System\ plus a workspace database is narrowed to its System
  ''' subfolder.
  ''' </summary>
  Private Function ValidatePath() As Boolean
    On Error Resume Next

    If FileSystemWrapper.FolderExists(m_strSourceFolder) = True Then
      Dim strFile As String
      ' These candidates are built by plain concatenation, so a folder without a trailing
      ' separator only matches through a leading-separator-free join.
      strFile = m_strSourceFolder + "MelbeTia Workspace.mdb"
      If Not FileSystemWrapper.FileExists(strFile) Then
        strFile = m_strSourceFolder + "BudgetLink Data.mdb"
      End If
      If Not FileSystemWrapper.FileExists(strFile) Then
        strFile = m_strSourceFolder + "System\MelbeTia Workspace.mdb"
      End If
      If Not FileSystemWrapper.FileExists(strFile) Then
        strFile = m_strSourceFolder + "System\BudgetLink Data.mdb"
      End If
      If FileSystemWrapper.FileExists(strFile) Then
        m_strSourceFolder = FileSystemWrapper.GetFolder(strFile)
        ValidatePath = True
      Else
            ValidatePath = False
        End If
        ElseIf FileSystemWrapper.FileExists(m_strSourceFolder) = True Then
            If FileSystemWrapper.IsFileExtensionValid(m_strSourceFolder, New String() {".mdb"}) Then
                m_strSourceFolder = FileSystemWrapper.GetFolder(m_strSourceFolder)
                ValidatePath = True
            Else
                ValidatePath = False
            End If
        Else
            ValidatePath = False
    End If

    ' The in-place flag is recomputed even when validation failed, from whatever folder is now
    ' held.
    If m_strSourceFolder.Length > 0 Then
      m_bolInPlaceUpgrade = FileSystemWrapper.IsFolderEqual(Data.Workspace.WorkspaceFileSystem.GetActiveWorkspaceFolder, m_strSourceFolder)
    End If


  End Function
  
  ''' <summary>
  ''' Produces a name of the form yyMMdd - HHmmss - Upgrade.txt inside the upgrade log folder. Year
  ''' Mod 100 keeps the year to two digits, and every field is zero-padded to two.
  ''' </summary>
  Private Function GetLogFilePath() As String
    Dim objDate As Date
    Dim strReturn As String

    objDate = DateTime.Now
    strReturn = Data.Workspace.WorkspaceFileSystem.GetWorkspaceUpgradeLogFolder
    strReturn += (objDate.Year Mod 100).ToString("00") + objDate.Month.ToString("00") + objDate.Day.ToString("00") + " - " + _
      objDate.Hour.ToString("00") + objDate.Minute.ToString("00") + objDate.Second.ToString("00") + " - Upgrade.txt"
        
    Return strReturn
  End Function
    ''' <summary>
    ''' Runs the stages in a fixed order: backup, reinstall warehouses, upgrade databases, transfer
    ''' warehouses, other files, archives, options, version, then reports. Only the backup and the
    ''' warehouse install report failure directly; any exception in a later stage marks the whole
    ''' upgrade failed. The closing log lines and the connection close below the Try run in every
    ''' case.
    ''' </summary>
    Private Function InternalUpgradeWorkspace() As Boolean
        Dim objWorkspace As Workspace
        Dim objWorkspaceDatabase As Data.Workspace.WorkspaceDatabase = Nothing
        Dim objTimer As Core.PerformanceTimer
        Dim objGlobalPrimaryIDs As UpgradeSettingPrimaryIDs

        objTimer = New Core.PerformanceTimer

        Try
            InternalUpgradeWorkspace = True
            objWorkspace = ActiveAppSpace.Singleton.Workspaces.ActiveWorkspace
            m_objEvents.AddProgressTextEvent.FireEvent("Upgrading workspace.")
            m_objEvents.IndentProgressTextEvent.FireEvent()
      objTimer.CacheStartTime()

            If InternalUpgradeWorkspace = True Then
                ' The backup must come first. In an in-place upgrade it moves the databases away
                ' and repoints m_strSourceFolder to the backup, so every later step reads the old
                ' data from there.
                InternalUpgradeWorkspace = BackupWorkspace()
            End If

            If InternalUpgradeWorkspace = True Then
                ' The active workspace's warehouses are uninstalled and reinstalled before any
                ' data is upgraded into them.
                WorkspaceProcessor.UninstallDataWarehouses(objWorkspace)
                InternalUpgradeWorkspace = WorkspaceProcessor.InstallDataWarehouses(objWorkspace, True, m_objEvents, False)
            End If

            If InternalUpgradeWorkspace = True Then
                objWorkspaceDatabase = Data.Workspace.WorkspaceDatabase.Singleton
                objWorkspaceDatabase.OpenConnection()
                objGlobalPrimaryIDs = New UpgradeSettingPrimaryIDs()
                ' A fresh ID pairing object is passed through the database upgrade and then read
                ' by InternalUpgradeArchives, so the archives must come after this call.
                InternalUpgradeDatabases(objGlobalPrimaryIDs)
                If m_bolTransferDataWarehousesOnUpgrade Then
                    InternalTransferDataWarehouses()
                End If
                ' In-place, source and destination are the same folder, so there are no other
                ' files or archives to bring across.
                If Not m_bolInPlaceUpgrade Then
                    InternalTransferOtherSystemFiles()
                End If
                If Not m_bolInPlaceUpgrade Then
                    InternalUpgradeArchives(objGlobalPrimaryIDs)
                End If
                InternalUpgradeOptions()
                ' This stamps the running product's version, which the next upgrade's backup
                ' folder name is based on.
                AssignDatabaseVersion()
            End If

            If InternalUpgradeWorkspace Then
                ' The reports are transferred from m_strSourceFolder as it stands by now, which is
                ' the backup folder after an in-place upgrade.
                m_objReportsUpgrader.TransferReports(m_strSourceFolder)
            End If

        Catch ex As Exception
            InternalUpgradeWorkspace = False
        End Try

    objTimer.CacheCurrentTime()
    ' Balances the indent fired at the start, even when a stage failed.
    m_objEvents.DisindentProgressTextEvent.FireEvent()
        m_objEvents.AddProgressTextEvent.FireEvent("Finished upgrading workspace (" & objTimer.GetRunningTimeString & ").")
        m_objEvents.AddProgressTextEvent.FireEvent("")

        If Not objWorkspaceDatabase Is Nothing Then
            objWorkspaceDatabase.CloseConnection()
        End If
        objWorkspaceDatabase = Nothing

        If Not InternalUpgradeWorkspace Then
            m_objEvents.AddProgressTextEvent.FireEvent("Failed upgrading workspace.")
        ElseIf m_bolFlagPromptComplete = True Then
            ' The completion message is handed to whatever handles CodeEvent instead of being
            ' shown from here.
            m_objEvents.CodeEvent.FireEvent(AddressOf InternalUpgradeComplete, Nothing)
        End If

    End Function
    Private Sub InternalUpgradeComplete(ByVal objParameter As Object)
        ' The flag is checked again when the handler runs, so clearing it in between suppresses
        ' the message.
        If m_bolFlagPromptComplete = True Then
            Windows.Forms.MessageBox.Show("The upgrade of the workspace is complete!", "Workspace Upgrade Complete", Windows.Forms.MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Decides whether to reset a set of job and period options to fixed values. They are reset
    ''' when the source has no top-level workspace database and either Platform.ini is absent or its
    ''' ProductVersion does not compare above 3.39. They are kept when a top-level workspace
    ''' database exists or the version is higher.
    ''' </summary>
    Private Sub InternalUpgradeOptions()

        On Error Resume Next
        Dim objOptions As WorkspaceOptions
        Dim strPlatformFile As String
        Dim strVersion As String
        Dim bolUpgradeOptions As Boolean
    Const MINIMUM_EXIST_VERSION As String = "3.39"
        If FileSystemWrapper.FileExists(m_strSourceFolder + "MelbeTia Workspace.mdb") = False Then

            ' m_strSourceFolder already ends with a separator here, because
            ' InternalUpgradeDatabases normalised it.
            strPlatformFile = FileSystemWrapper.SafeFolder(m_strSourceFolder) + "Resources\Configuration\Platform.ini"
            strVersion = ""
            bolUpgradeOptions = True

            If FileSystemWrapper.FileExists(strPlatformFile) Then
                strVersion = IniFileWrapper.GetValue(strPlatformFile, "Product", "ProductVersion", "")
                If ValidationWrapper.CompareVersionString(strVersion, MINIMUM_EXIST_VERSION) > 0 Then
                    bolUpgradeOptions = False
                End If
            End If

        Else
            bolUpgradeOptions = False
        End If

        ' The options are always reloaded from the upgraded database, so the overwrite below
        ' starts from current values.
        objOptions = ActiveWorkspace.Singleton.WorkspaceOptions
        ActiveWorkspace.Singleton.UserOptions.Populate()
    objOptions.ReadFromDatabase()
    objOptions.SetGetDataMandatoryOnce(True)
        If bolUpgradeOptions Then
            objOptions.DisableBudgetByJobHeader = True
            objOptions.DisableBalanceSheetByJob = True
            objOptions.DisableWeeklyPeriods = True
            objOptions.DisableJobContactsAsJobs = True
            objOptions.DisableJobManagersAsJobs = True
            objOptions.UseActiveJobGroup = False
            objOptions.UseCompletedJobGroup = False
            objOptions.UseInactiveJobGroup = False
            objOptions.UseNotCompletedJobGroup = False
            objOptions.PopulateWithAlternateFinancialYear = False
            ' Written back only when resetting; otherwise the database values stay as they are.
            objOptions.WriteToDatabase()
        End If

        End Sub
    ''' <summary>
    ''' Copies top-level .csv, .txt and .ini files from the source into the active workspace folder.
    ''' Menu.ini and any file already present at the destination are never copied, so existing files
    ''' are not overwritten. The counter counts attempted copies, failed ones included.
    ''' </summary>
    Private Sub InternalTransferOtherSystemFiles()

        On Error Resume Next
        If Not m_bolInPlaceUpgrade Then
            Const cMESSAGE As String = "Transferring additional files to new installation."
            Dim strFile As String
            Dim strFileTrunc As String
            Dim strFileDest As String
      Dim i As Integer
            Dim strFolderDest As String      
      Dim bolSuccess As Boolean
      
            m_objEvents.AddProgressTextEvent.FireEvent(cMESSAGE)
            m_objEvents.IndentProgressTextEvent.FireEvent()
            strFolderDest = FileSystemWrapper.SafeFolder(Data.Workspace.WorkspaceFileSystem.GetActiveWorkspaceFolder)
            Dim strFilePaths As String() = FileSystemWrapper.GetFiles(m_strSourceFolder, New String() {".csv", ".txt", ".ini"})

      i = 0
            For Each strFile In strFilePaths
                If strFile.Length > 0 Then
                    strFileTrunc = FileSystemWrapper.GetFile(strFile)
                    If strFileTrunc = "Menu.ini" Then
                        strFileTrunc = ""
                    End If
                Else
                    strFileTrunc = ""
                End If
                If strFileTrunc.Length > 0 Then
                    strFileDest = strFolderDest & strFileTrunc
                If Not FileSystemWrapper.FileExists(strFileDest) Then
                    m_objEvents.AddProgressTextEvent.FireEvent("Transferring " & strFileTrunc & " ... ")
                    bolSuccess = FileSystemWrapper.CopyFile(strFile, strFileDest, False)
                    m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolSuccess)
                    i += 1
                End If
            End If
      Next strFile
      
      ' A zero count covers both an empty source and a source where every file was skipped.
      If i <= 0 Then
                m_objEvents.AddProgressTextEvent.FireEvent("No additional files transferred.")
      End If
      m_objEvents.DisindentProgressTextEvent.FireEvent()
      m_objEvents.AddProgressTextEvent.FireEvent("Finished transferring additional files to new installation.")
        End If

    End Sub
    ''' <summary>
    ''' Copies company archives, renaming each company folder from its source ID to the paired
    ''' destination ID. For example, a source subfolder 12 with a pairing of 12 to 3 is copied to
    ''' Archived Data\3. The source is Archived Data, or Local Data Files when that is missing, but
    ''' the destination is always Archived Data.
    ''' </summary>
    Private Sub InternalUpgradeArchives(ByVal objGlobalPrimaryIDs As UpgradeSettingPrimaryIDs)
        On Error Resume Next

        m_objEvents.AddProgressTextEvent.FireEvent("Transferring archives to new installation.")
    m_objEvents.IndentProgressTextEvent.FireEvent()
        Dim strFolderSource As String
        Dim strFolderSourceArchived As String
        Dim strFolderDestination As String
        Dim strFolderDestinationArchived As String
        Dim strFolderChild As String
        Dim strFolderChildDestination As String
        Dim objCompany As UpgradeSettingPrimaryID
    Dim strCompanyIDSource As String
        Dim strCompanyIDDestination As String
    Dim bolSuccess As Boolean
        Dim i As Integer


        strFolderDestination = FileSystemWrapper.SafeFolder(Data.Workspace.WorkspaceFileSystem.GetActiveWorkspaceFolder)
        strFolderSource = FileSystemWrapper.SafeFolder(FileSystemWrapper.SafeFolder(m_strSourceFolder) & "Archived Data")
        If Not FileSystemWrapper.FolderExists(strFolderSource) Then
            strFolderSource = FileSystemWrapper.SafeFolder(FileSystemWrapper.SafeFolder(m_strSourceFolder) & "Local Data Files")
        End If
        If Not FileSystemWrapper.FolderExists(strFolderSource) Then
            strFolderSource = FileSystemWrapper.SafeFolder(FileSystemWrapper.SafeFolder(m_strSourceFolder) & "Archived Data")
        End If
        strFolderDestinationArchived = FileSystemWrapper.SafeFolder(FileSystemWrapper.SafeFolder(strFolderDestination) & "Archived Data")

        If FileSystemWrapper.FolderExists(strFolderDestinationArchived) Then
            ' Any existing destination archive folder is deleted first. This happens even when no
            ' pairing object is found, in which case nothing is copied back.
            FileSystemWrapper.DeleteFolder(strFolderDestinationArchived, True)
        End If
        objCompany = objGlobalPrimaryIDs.ItemByID("MelbeTia.SYSTEM_Companies.CompanyRecordID")
        If Not objCompany Is Nothing Then
            If FileSystemWrapper.FolderExists(strFolderSource) Then
                FileSystemWrapper.CreateFolder(strFolderDestinationArchived)
                Dim strFoldersSource As String() = FileSystemWrapper.GetFolders(strFolderSource)
                i = 0
                For Each strFolderChild In strFoldersSource
                    ' The folder's last path segment is taken as the source company ID.
                    strCompanyIDSource = FileSystemWrapper.GetFile(strFolderChild)
                    strCompanyIDDestination = objCompany.GetPairing(strCompanyIDSource, "")
                    ' A folder without a pairing gets the empty default and is skipped without a
                    ' log line.
                    If strCompanyIDSource.Length > 0 And strCompanyIDDestination.Length > 0 Then
                        i += 1
                        m_objEvents.AddProgressTextEvent.FireEvent("Transferring archive " & i & " from ID " & strCompanyIDSource & " to ID " & strCompanyIDDestination & "  ... ")
                        strFolderChildDestination = FileSystemWrapper.SafeFolder(FileSystemWrapper.SafeFolder(strFolderDestinationArchived) & strCompanyIDDestination)
                        strFolderChild = FileSystemWrapper.SafeFolder(strFolderChild)
                        bolSuccess = FileSystemWrapper.CopyFolder(strFolderChild, strFolderChildDestination, False)
                        m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolSuccess)
                    End If
                Next strFolderChild
        End If

        End If

    If i <= 0 Then
      m_objEvents.AddProgressTextEvent.FireEvent("No archives transferred.")
        End If
    m_objEvents.DisindentProgressTextEvent.FireEvent()
    m_objEvents.AddProgressTextEvent.FireEvent("Finished transferring archives to new installation.")

    End Sub
    ''' <summary>
    ''' Copies each selected warehouse from the source folder to the active workspace, but only when
    ''' the source file exists and the destination does not. In an in-place upgrade the source is
    ''' the backup folder, so the files moved there by the backup are copied back.
    ''' </summary>
    Private Sub InternalTransferDataWarehouses()

        On Error Resume Next
        m_objEvents.AddProgressTextEvent.FireEvent("Transferring data warehouses to workspace.")
        m_objEvents.IndentProgressTextEvent.FireEvent()
        Dim strDataWarehouse As String
        Dim strFileSource As String
        Dim strFileDestination As String
        Dim strFolderDestination As String
        Dim bolSuccess As Boolean
    Dim i As Integer

        strFolderDestination = FileSystemWrapper.SafeFolder(Data.Workspace.WorkspaceFileSystem.GetActiveWorkspaceFolder)
        i = 0
        For Each strDataWarehouse In m_strDataWarehouses
            ' Skips the empty default entry, so an untouched list logs only that no warehouses
            ' were transferred.
            If strDataWarehouse.Length > 0 Then
                strFileSource = m_strSourceFolder + strDataWarehouse
                strFileDestination = strFolderDestination + strDataWarehouse
                If FileSystemWrapper.FileExists(strFileSource) And Not FileSystemWrapper.FileExists(strFileDestination) Then
                    m_objEvents.AddProgressTextEvent.FireEvent("Transferring " & strDataWarehouse & " ... ")
                    bolSuccess = FileSystemWrapper.CopyFile(strFileSource, strFileDestination, False)
                    m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolSuccess)
                    i += 1
                End If
            End If
        Next strDataWarehouse
        If i <= 0 Then
            m_objEvents.AddProgressTextEvent.FireEvent("No data warehouses transferred.")
        End If
        m_objEvents.DisindentProgressTextEvent.FireEvent()
        m_objEvents.AddProgressTextEvent.FireEvent("Finished transferring data warehouses to workspace.")

    End Sub
    ''' <summary>
    ''' Copies each source Access file to a temp file and opens the copy with the first password
    ''' that works. Each opened copy is registered with the algorithm under its original path. It
    ''' then upgrades the workspace database and every non-workspace warehouse. Working on temp
    ''' copies leaves the source files untouched even though they are opened read-write.
    ''' </summary>
    Private Sub InternalUpgradeDatabases(ByVal objGlobalPrimaryIDs As UpgradeSettingPrimaryIDs)
        m_objUpgradeAlgorithm.Events = m_objEvents
    ' The trailing separator is stored back in the field, so later steps can append file names
    ' directly.
    m_strSourceFolder = FileSystemWrapper.SafeFolder(m_strSourceFolder)
    m_objEvents.AddProgressTextEvent.FireEvent("Caching source data ... ")

        Dim objDestinationDatabase As Core.ADO.ADOConnection
        Dim objConnections As ArrayList
    Dim objWorkspaceDatabase As Core.ADO.ADOConnection = Data.Workspace.WorkspaceDatabase.Singleton
    Dim objWarehouses As Data.Workspace.DataWarehouses
    Dim objWarehouse As Data.Workspace.DataWarehouse
    Dim strFilePath As String
    Dim objConnection As Core.ADO.ADOConnection
    Dim strPassword As String
    Dim strFileTempPath As String
    Dim objFilesTemp As ArrayList
    Dim strPasswords As String()
    
    objWorkspaceDatabase.OpenConnection()

        objConnections = New ArrayList()
    objFilesTemp = New ArrayList()

    strPasswords = New String() {"DATABASE_PASSWORD_1", "DATABASE_PASSWORD_2", ""}

    Try
    For Each strFilePath In FileSystemWrapper.GetFiles(m_strSourceFolder, New String() {".mdb", ".accdb"})
      If strFilePath.Length > 0 Then
        If FileSystemWrapper.FileExists(strFilePath) = True Then
          strFileTempPath = Core.FileSystemWrapper.SafeFolder(FileSystemWrapper.GetTempFolder()) & Core.FileSystemWrapper.GetTempFileName()
          Core.FileSystemWrapper.CopyFile(strFilePath, strFileTempPath, True)
          objFilesTemp.Add(strFileTempPath)
          ' Passwords are tried in the listed order and the loop stops at the first open
          ' connection. A file that opens with none of them is left out silently.
          For Each strPassword In strPasswords
            objConnection = New Core.ADO.ADOConnection()
            objConnection.ConnectionString = Core.ADO.ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strFileTempPath, strPassword)
            objConnection.Mode = ADODB.ConnectModeEnum.adModeReadWrite
            objConnection.OpenConnection()
            If objConnection.IsOpen = True Then
              objConnections.Add(objConnection)
              m_objUpgradeAlgorithm.AddSourceConnection(strFilePath, objConnection)
              Exit For
            Else
              objConnection = Nothing
            End If
                Next strPassword
        End If
      End If
        Next strFilePath
    ' The caching line is always marked successful, however many files actually opened.
    m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(True)
    m_objUpgradeAlgorithm.UpgradeDatabase("workspace", objWorkspaceDatabase, objGlobalPrimaryIDs)

    objWarehouses = ActiveWorkspace.Singleton.DataWarehouses
    ' The warehouse list is rebuilt from scratch, so the upgrade targets the set just reinstalled
    ' rather than a cached one.
    objWarehouses.Clear()
    objWarehouses.Populate(Nothing, True)
    For Each objWarehouse In objWarehouses
      If Not objWarehouse.IsWorkspace Then
        objWarehouse.OpenConnection()
        Try
          ' Warehouse names are lowercased for the algorithm. The Finally closes each warehouse
          ' connection even when its upgrade throws.
          m_objUpgradeAlgorithm.UpgradeDatabase(objWarehouse.Name.ToLower, objWarehouse.GetConnection, objGlobalPrimaryIDs)
        Finally
          objWarehouse.CloseConnection()
        End Try
      End If
        Next objWarehouse

    Finally
        ' The source connections and the workspace connection are closed, and the temp copies
        ' deleted, even on an exception. The exception then reaches InternalUpgradeWorkspace's
        ' Catch, and the administrator login below is skipped.
        For Each objDestinationDatabase In objConnections
            objDestinationDatabase.CloseConnection()
        Next objDestinationDatabase
    objWorkspaceDatabase.CloseConnection()

    For Each strFilePath In objFilesTemp
      Core.FileSystemWrapper.DeleteFile(strFilePath)
    Next strFilePath
    End Try

    ActiveWorkspace.Singleton.SecurityLogins.CreateAdministratorSecurityLoginIntoDatabase()

  End Sub
  ''' <summary>
  ''' Records the running product name and version as the workspace database's product and version.
  ''' </summary>
  Private Sub AssignDatabaseVersion()
    Dim objDatabaseOptions As WorkspaceInfos = ActiveWorkspace.Singleton.WorkspaceInfos
    Dim objInitialisationOptions As InitialisationOptions = ActiveAppSpace.Singleton().InitialisationOptions
    objDatabaseOptions.DatabaseProduct = ""
    objDatabaseOptions.DatabaseProduct = objInitialisationOptions.ProductName
    objDatabaseOptions.DatabaseVersion = ""
    objDatabaseOptions.DatabaseVersion = objInitialisationOptions.ProductVersion
    objInitialisationOptions = Nothing
  End Sub
    ''' <summary>
    ''' Backs up every Access file in the source to a new backup folder. Files are moved for an
    ''' in-place upgrade and copied otherwise, and the loop stops at the first failure. The archive
    ''' folder is then copied without checking the result. The return value covers only the database
    ''' files: with none present, bolSuccess stays False and the upgrade stops.
    ''' </summary>
    Private Function BackupWorkspace() As Boolean

        On Error Resume Next
        m_objEvents.AddProgressTextEvent.FireEvent("Backing up workspace.")
        m_objEvents.IndentProgressTextEvent.FireEvent()
        Dim strFolderBackup As String = GetEffectiveWorkspaceBackupUpgradeFolder()
        If Not FileSystemWrapper.FolderExists(strFolderBackup) Then
            FileSystemWrapper.CreateFolder(strFolderBackup)
        End If
        m_objEvents.AddProgressTextEvent.FireEvent("Destination folder: " & strFolderBackup)
        Dim strFilePaths As String() = FileSystemWrapper.GetFiles(m_strSourceFolder, New String() {".mdb", ".accdb"})
        Dim strFilePath As String
        Dim strFileBackupTemp As String
        Dim bolSuccess As Boolean
        Dim strFolderSource As String
        Dim strFolderDestination As String

        For Each strFilePath In strFilePaths
            ' An empty entry leaves bolSuccess at its previous value.
            If strFilePath.Length > 0 Then
                strFileBackupTemp = FileSystemWrapper.GetFile(strFilePath)
                m_objEvents.AddProgressTextEvent.FireEvent("Backing up " & strFileBackupTemp & " ... ")
                strFileBackupTemp = strFolderBackup & strFileBackupTemp
                If m_bolInPlaceUpgrade Then
                    bolSuccess = FileSystemWrapper.MoveFile(strFilePath, strFileBackupTemp, True)
                Else
                    bolSuccess = FileSystemWrapper.CopyFile(strFilePath, strFileBackupTemp, True)
                End If
                m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolSuccess)
            End If
            If Not bolSuccess Then
                Exit For
            End If
        Next strFilePath

        ' The archive folder is chosen the same way as in InternalUpgradeArchives, but its backup
        ' keeps its original folder name.
        strFolderSource = FileSystemWrapper.SafeFolder(m_strSourceFolder) & "Archived Data"
        strFolderDestination = strFolderBackup & "Archived Data"
        If Not FileSystemWrapper.FolderExists(strFolderSource) Then
            strFolderSource = FileSystemWrapper.SafeFolder(m_strSourceFolder) & "Local Data Files"
            strFolderDestination = strFolderBackup & "Local Data Files"
        End If
        If Not FileSystemWrapper.FolderExists(strFolderSource) Then
            strFolderSource = FileSystemWrapper.SafeFolder(m_strSourceFolder) & "Archived Data"
            strFolderDestination = strFolderBackup & "Archived Data"
        End If
        FileSystemWrapper.CopyFolder(strFolderSource, strFolderDestination, True)
        If m_bolInPlaceUpgrade Then
            ' After an in-place move the old data lives only in the backup folder, so every later
            ' step must read from there.
            m_strSourceFolder = strFolderBackup
        End If

        m_objEvents.DisindentProgressTextEvent.FireEvent()
        If bolSuccess Then
            m_objEvents.AddProgressTextEvent.FireEvent("Finished backing up workspace.")
        Else
            m_objEvents.AddProgressTextEvent.FireEvent("Failed backing up workspace.")
        End If

        Return bolSuccess

    End Function
    Private Function GetEffectiveWorkspaceBackupUpgradeFolder() As String
        Dim strVersion As String
        Dim strFolderBackupRoot As String
        Dim strFolderBackup As String
        Dim i As Integer

        strFolderBackupRoot = FileSystemWrapper.SafeFolder(Data.Workspace.WorkspaceFileSystem.GetWorkspaceUpgradeBackupFolder)
        strVersion = ActiveWorkspace.Singleton.WorkspaceInfos.DatabaseVersion
        If strVersion.Length = 0 Then
            strVersion = "1.0.0.0"
        End If
        strFolderBackup = strFolderBackupRoot & strVersion
        i = 0
        While FileSystemWrapper.FolderExists(strFolderBackup)
            i += 1
            strFolderBackup = strFolderBackupRoot & strVersion & " - " & i
        End While

        Return FileSystemWrapper.SafeFolder(strFolderBackup)

    End Function

End Class
