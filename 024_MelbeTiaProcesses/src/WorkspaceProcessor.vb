Imports System.Windows.Forms
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Processes.Shared
Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Xero
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Core.ADO
Imports MelbeTia.Core.QBXML
Imports MelbeTia.Core.Excel
Imports MelbeTia.Data.Workspace

''' <summary>
''' Scans and loads the active workspace.
''' </summary>
Public Class WorkspaceProcessor

    ''' <summary>
    ''' Select the active workspace at system start.
    ''' </summary>
    ''' <param name="bolSilent">Silent mode without interaction.</param>
    ''' <returns>Workspace successfully set.</returns>
    Public Shared Function PromptSelectActiveWorkspace(ByVal intMode As PromptSelectActiveWorkspaceModeEnum, ByVal bolSilent As Boolean, ByVal bolAdminOverrideStartup As Boolean) As Boolean
        ' Any runtime error resumes at the next statement, so a failing call leaves bolRetry
        ' as it was rather than ending the method.
        On Error Resume Next

        Dim objActiveAppSpace As ActiveAppSpace = ActiveAppSpace.Singleton()
        Dim objWorkspaces As Workspaces = objActiveAppSpace.Workspaces
        Dim objWorkspace As Workspace = Nothing
        Dim bolRepeat As Boolean
        Dim bolRetry As Boolean

        bolRetry = True

        If bolRetry Then

            'Load the workspaces.
            If objWorkspaces.Count = 0 Then
                objWorkspaces.Populate()
            End If
            If objWorkspaces.Count = 0 Then
                Call WorkspaceProcessor.ScanWorkspaces()
            End If
            If objWorkspaces.Count = 0 Then
                ' Reached only when neither the stored list nor the folder scan found a
                ' workspace. A cancelled name prompt makes the whole method return False.
                bolRetry = WorkspaceProcessor.CreateDefaultWorkspace()
            End If
        End If

        If bolRetry Then

            Do

                ' Reset on every pass. The exit is decided by bolRepeat. If the dialog
                ' succeeds but activation fails, bolRepeat stays True and the dialog reopens.
                ' An auto-selected workspace that fails activation ends the loop with False.
                bolRetry = True

                'If no workspace to select then proceed to creating a new one.
                If bolRetry Then
                    'Prompt with the select workspaces form.
                    'Set a silent workspace from the list if there is only one.
                    If bolSilent Or objWorkspaces.Count = 1 And intMode <> PromptSelectActiveWorkspaceModeEnum.Manage Then
                        objWorkspaces.ActiveWorkspace = objWorkspaces.ItemByPosition(0)
                        bolRepeat = False
                    Else
                        ' Cancelling the dialog is the only way out of the loop with no
                        ' workspace activated.
                        bolRetry = Dialogs.ShowManageWorkspaces(objWorkspaces, ManageWorkspaceModeEnum.SelectWorkspace)

                        'If select workspace has been successful then retry for a valid workspace otherwise exit.
                        If bolRetry Then
                            bolRepeat = True
                        Else
                            bolRepeat = False
                        End If
                    End If
                End If

                If bolRetry Then
                    'Get the selected workspace.
                    objWorkspace = objWorkspaces.ActiveWorkspace
                    ' An empty selection fails this pass. After a dialog, bolRepeat is already
                    ' True, so the dialog is shown again. After an auto-selection, the method
                    ' returns False.
                    bolRetry = (Not objWorkspace Is Nothing)
                End If

                If bolRetry Then
                    'Set the active workspace.
                    bolRetry = WorkspaceProcessor.SetActiveWorkspace(objWorkspace, bolAdminOverrideStartup, bolSilent)
                End If

                If bolRetry Then
                    'Successful exit the retry loop.
                    bolRepeat = False
                End If

            Loop While bolRepeat = True

        End If

        Call AppSpaceProcessor.SetApplicationName()

        ' Runs whatever the outcome of the selection, so the sheet is refreshed even when no
        ' workspace was activated.
        If intMode = PromptSelectActiveWorkspaceModeEnum.Manage Or intMode = PromptSelectActiveWorkspaceModeEnum.Startup Then
            VBABridge.VBABridge_Workspace_RefreshActiveWorksheet()
        End If

        'Setup wizard.
        If bolRetry Then
            Call VBABridge.VBABridge_Workspace_SetupWizard(bolSilent)
        End If

        'Update any system reference lists.
        If bolRetry Then
            Call VBABridge.VBABridge_Global_RecalculateSystemListsWorkbook(True)
        End If

        'Not a blocking error if download fails.
        If bolRetry Then
            ' Check mode and silent mode never download, and the method's result does not
            ' depend on the download.
            If intMode <> PromptSelectActiveWorkspaceModeEnum.Check AndAlso objActiveAppSpace.SoftwareOptions.GetDataOnOpen AndAlso bolSilent = False Then
                VBABridge.VBABridge_Workspace_GetData()
            End If
        End If

        'Successful.
        Return bolRetry

    End Function

    ''' <summary>
    ''' Set a workspace as the active for the application.
    ''' </summary>
    ''' <param name="objWorkspace">Workspace initialise as the active workspace.</param>
    ''' <param name="bolSilent">Silent mode without interaction.</param>
    ''' <returns>Workspace successfully set.</returns>
    Public Shared Function SetActiveWorkspace(ByVal objWorkspace As Workspace, ByVal bolAdminOverrideStartup As Boolean, ByVal bolSilent As Boolean) As Boolean
        ' Any runtime error resumes at the next statement, so bolContinue only turns False
        ' where a step returns False explicitly.
        On Error Resume Next

        Dim bolContinue As Boolean = True

        Dim objActiveAppSpace As ActiveAppSpace = ActiveAppSpace.Singleton()
        Dim objInitialisationOptions As InitialisationOptions = objActiveAppSpace.InitialisationOptions
        Dim objWorkspaces As Workspaces = objActiveAppSpace.Workspaces

        Dim objActiveWorkspace As ActiveWorkspace = ActiveWorkspace.Singleton()
        Dim objWorkspaceInfos As WorkspaceInfos = objActiveWorkspace.WorkspaceInfos
        Dim objWorkspaceOptions As WorkspaceOptions = objActiveWorkspace.WorkspaceOptions
        Dim objUserOptions As UserOptions
        Dim objFourWeeklyPeriodsSettings As FourWeeklyPeriodsSettings
        Dim objEffectiveOptions As EffectiveOptions
        Dim objCurrencies As SystemCurrencies
        Dim objDataFiles As DataFiles
        Dim objWarehouses As DataWarehouses
        Dim objVersions As Versions
        Dim objDatabase As WorkspaceDatabase

        If bolContinue Then

            'Select the workspace as active.
            Call VBABridge.VBABridge_Workspace_SelectActiveWorkspace(objWorkspace.WorkspaceName)
            ' Marked active before any validation, because the database check and loads below
            ' act on the active workspace. It stays marked active even when a later check
            ' returns False.
            objWorkspaces.ActiveWorkspace = objWorkspace

        End If

        If bolContinue Then

            'Check that the database structure is valid.
            bolContinue = Checks.CheckWorkspaceDatabaseValid(bolSilent)

        End If

        If bolContinue Then

            'Make sure the workspace is clean before reloading.
            objActiveWorkspace.ClearMemory(True, True, True, False, True)

            Call VBABridge.VBABridge_Workspace_ClearMemory()

        End If

        If bolContinue Then

            'Load the workspace info.
            objDatabase = WorkspaceDatabase.Singleton()
            objDatabase.OpenConnection()

            objWorkspaceInfos.Clear()
            objWorkspaceInfos.Populate()

            objDatabase.CloseConnection()

        End If

        If bolContinue Then

            'Stop loading the workspace if it belongs to a different product.
            If objWorkspaceInfos.DatabaseProduct.Length > 0 Then
                If String.Compare(objWorkspaceInfos.DatabaseProduct, objInitialisationOptions.ProductName, True) <> 0 Then

                    If Not bolSilent Then
                        System.Windows.Forms.MessageBox.Show("The workspace is a '" & objWorkspaceInfos.DatabaseProduct & "' workspace and cannot be used with " & objInitialisationOptions.ProductName & ".", "Workspace not compatible", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    bolContinue = False
                End If
            End If

        End If

        If bolContinue Then

            'Only stop loading the workspace if the version was unknown or a higher version was needed.
            Select Case ValidationWrapper.CompareVersionString(objWorkspaceInfos.DatabaseVersion, objInitialisationOptions.ProductVersion)
                Case 0
                    'They are equal and everything is fine.
                    bolContinue = True
                Case Is > 0
                    'Higher version needed.
                    If Not bolSilent Then
                        System.Windows.Forms.MessageBox.Show("The workspace was created in a more recent version of " & objInitialisationOptions.ProductName & " and cannot be used with " & objInitialisationOptions.ProductNameAndVersion & ".", "Workspace not compatible", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    bolContinue = False
                Case Is < 0
                    'Try and upgrade the workspace.
                    If Not bolSilent Then
                        bolContinue = (System.Windows.Forms.MessageBox.Show("The workspace was created in an older version of " & objInitialisationOptions.ProductName & " and must be upgraded." & System.Environment.NewLine & System.Environment.NewLine & "Before the upgrade, a backup of the current workspace will be taken." & System.Environment.NewLine & System.Environment.NewLine & "Do you want to upgrade the workspace now?", "Upgrade Workspace?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)

                        If bolContinue Then
                            ' The upgrade is given the workspace folder. Declining the prompt
                            ' or a failed upgrade stops the load.
                            bolContinue = WorkspaceProcessor.UpgradeWorkspace(objWorkspace, WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace))
                        End If
                    Else
                        ' Silent mode never upgrades, so an older workspace cannot be loaded
                        ' without a user.
                        bolContinue = False
                    End If
            End Select

        End If

        If bolContinue Then

            'Clear down the option sets.
            objDatabase = WorkspaceDatabase.Singleton()
            objDatabase.OpenConnection()

            'Load the workspace info.
            objWorkspaceInfos.Clear()
            objWorkspaceInfos.Populate()

            'Read in the workspace options from the database.
            'Saves a default set if none already.
            'Write out the options in case they have changed.
            objWorkspaceOptions.ReadFromDatabase()
            ' Written back straight after reading, so defaults or changed options are
            ' persisted on every activation.
            objWorkspaceOptions.WriteToDatabase()

            'Load the user options.
            'Do not save right away in case getting user details.
            objUserOptions = objActiveWorkspace.UserOptions
            objUserOptions.Populate()

            'Load the four weekly period settings.
            objFourWeeklyPeriodsSettings = objActiveWorkspace.FourWeeklyPeriodsSettings
            objFourWeeklyPeriodsSettings.Populate()

            'Load the effective options.
            objEffectiveOptions = objActiveWorkspace.EffectiveOptions
            ' Cached after the workspace, user and period settings are populated, since it is
            ' loaded from them.
            objEffectiveOptions.CacheOptions()

            'Load the data warehouses.
            objWarehouses = objActiveWorkspace.DataWarehouses
            objWarehouses.Clear()
            objWarehouses.Populate(, False)
            objWarehouses = Nothing

            'Load the currencies.
            objCurrencies = objActiveWorkspace.Currencies
            objCurrencies.Clear()
            objCurrencies.Populate()
            objCurrencies = Nothing

            'Load the data files.
            objDataFiles = objActiveWorkspace.DataFiles
            objDataFiles.Clear()
            objDataFiles.Populate()
            objDataFiles = Nothing

            'Load the version set info.
            objVersions = objActiveWorkspace.Versions
            objVersions.Clear()
            objVersions.Populate()

            'Close the database connection.
            objDatabase.CloseConnection()

            ' Called after the connection is closed, once every option set and list is loaded.
            Call VBABridge.VBABridge_Workspace_EnsureGetData()

        End If

        If bolContinue Then
            'Login.
            If bolSilent Then
                ' Silent mode always passes the admin override to the login call, whatever the
                ' caller gave.
                bolAdminOverrideStartup = True
            End If
            bolContinue = VBABridge.VBABridge_Workspace_PromptForLogin(bolAdminOverrideStartup)
        End If

        ' Runs whether or not the workspace was activated.
        Call AppSpaceProcessor.SetApplicationName()

        'Successful.
        Return bolContinue
    End Function

    ''' <summary>
    ''' Scan for existing workspaces.
    ''' </summary>
    Public Shared Sub ScanWorkspaces()
        Dim objWorkspaces As Workspaces = ActiveAppSpace.Singleton().Workspaces

        'Load the workspaces.
        If objWorkspaces.Count = 0 Then
            ' Scanning only happens when the stored list is still empty after loading, so
            ' existing entries are never duplicated by folder discovery.
            objWorkspaces.Populate()
        End If

        'Only create workspaces if there are no workspaces.
        If objWorkspaces.Count = 0 Then

            Dim objWorkspace As Workspace
            Dim strPath As String
            Dim strTestFolder As String
            Dim strTestPath As String

            strPath = WorkspaceFileSystem.GetWorkspacesFolder()

            'Create a workspace based on the sub-folder name.
            For Each strTestPath In FileSystemWrapper.GetFolders(strPath)

                'If the folder contains an Access database then turn it into a workspace.
                If WorkspaceFilesExists(strTestPath) Then

                    'Determine the sub folder name.
                    strTestFolder = FileSystemWrapper.GetFolderName(strTestPath)

                    objWorkspace = New Workspace()

                    objWorkspace.WorkspaceName = strTestFolder
                    objWorkspace.WorkspaceDescription = strTestFolder & " workspace"
                    ' Path and UNC path hold just the subfolder name, the same relative form
                    ' ParseWorkspaceFolder produces for folders inside the workspaces folder.
                    objWorkspace.WorkspacePath = strTestFolder
                    objWorkspace.WorkspaceUNCPath = strTestFolder

                    ' Saved before being added to the in-memory list, then given its data
                    ' warehouses, with all files required.
                    objWorkspaces.Save(objWorkspace)
                    objWorkspaces.Add(objWorkspace)

                    Call WorkspaceProcessor.InstallDataWarehouses(objWorkspace)
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Create a default workspace.
    ''' </summary>
    ''' <returns>Successfully created the workspace.</returns>
    Public Shared Function CreateDefaultWorkspace() As Boolean
        Dim objWorkspaces As Workspaces = ActiveAppSpace.Singleton().Workspaces

        'Load the workspaces.
        If objWorkspaces.Count = 0 Then
            objWorkspaces.Populate()
        End If

        Dim objWorkspace As Workspace
        Dim objTextDialogForm As TextDialog
        Dim bolRepeat As Boolean
        Dim strCompanyGroupName As String
        Dim strPath As String
        Dim strFolderName As String
        Dim intVersion As Integer
        Dim bolProceed As Boolean

        'Only create a workspace if there are no workspaces.
        If objWorkspaces.Count = 0 Then

            'Show the text dialog.
            objTextDialogForm = New TextDialog()
            objTextDialogForm.Title = "Enter Workspace Name"
            objTextDialogForm.Instructions = "Enter your company group name that will be used to identify this workspace."
            objTextDialogForm.TextValue = "[Enter Company Group Name]"

            Do

                objTextDialogForm.ShowDialog()

                If (objTextDialogForm.DialogResult = DialogResultEnum.OK) Then
                    strCompanyGroupName = objTextDialogForm.TextValue

                    ' A blank name re-prompts. Cancel leaves bolProceed False and the method
                    ' returns False without creating anything.
                    If strCompanyGroupName.Length = 0 Then

                        System.Windows.Forms.MessageBox.Show("The workspace name cannot be blank.", "Workspace Name Invalid", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        bolRepeat = True
                        bolProceed = False
                    Else
                        bolRepeat = False
                        bolProceed = True
                    End If
                Else
                    strCompanyGroupName = ""
                    bolRepeat = False
                    bolProceed = False
                End If

            Loop While bolRepeat = True

            If bolProceed Then

                'Find an available folder.
                strPath = WorkspaceFileSystem.GetWorkspacesFolder()

                'Find a workspace subfolder that does not exist.
                intVersion = 0

                ' The first try is the bare name, then a number is appended. Example: with
                ' "Acme" and "Acme 1" present, the folder becomes "Acme 2". The path is joined
                ' by plain concatenation, so the workspaces folder is expected to end with a
                ' separator.
                Do
                    If intVersion = 0 Then
                        strFolderName = strCompanyGroupName
                    Else
                        strFolderName = strCompanyGroupName & " " & intVersion
                    End If
                    intVersion = intVersion + 1

                Loop While FileSystemWrapper.FolderExists(strPath & strFolderName)

                objWorkspace = New Workspace()

                ' The name is kept as typed. Only the folder gets the numeric suffix, so two
                ' workspaces can share a name while their folders differ.
                objWorkspace.WorkspaceName = strCompanyGroupName
                objWorkspace.WorkspaceDescription = strCompanyGroupName & " workspace"
                objWorkspace.WorkspacePath = strFolderName
                objWorkspace.WorkspaceUNCPath = FileSystemWrapper.GetUNCPath(strFolderName)

                objWorkspaces.Save(objWorkspace)
                objWorkspaces.Add(objWorkspace)
                ' The new workspace becomes active here, before its data warehouses are
                ' installed.
                objWorkspaces.ActiveWorkspace = objWorkspace

                Call WorkspaceProcessor.InstallDataWarehouses(objWorkspace)

            End If

        Else
            bolProceed = True
        End If

        'Successfully created workspace.
        Return bolProceed
    End Function

    ''' <summary>
    ''' Install missing clean data warehouses.
    ''' </summary>
    ''' <param name="objWorkspace">Workspace to install the database into.</param>
    ''' <param name="objEvents">Progress events.</param>
    ''' <param name="bolSilent">Silent mode without interaction.</param>
    ''' <returns>Successfully installed.</returns>
    Public Shared Function InstallDataWarehouses(ByVal objWorkspace As Workspace, Optional ByVal bolMandatory As Boolean = True, Optional ByVal objEvents As ScrollingProgressEvents = Nothing, Optional ByVal bolSilent As Boolean = False) As Boolean
        Dim bolOptional As Boolean = False

        ' Any runtime error resumes at the next statement, so failure is reported only through
        ' the two install calls' results.
        On Error Resume Next

        Dim objDataFiles As DataFiles = ActiveWorkspace.Singleton().DataFiles

        Dim objPerformanceTimer As PerformanceTimer
        Dim bolDeveloperMode As Boolean
        Dim bolProceed As Boolean
        Dim bolProcessed As Boolean
        Dim bolSuccessful As Boolean = True

        'Start the time count.
        objPerformanceTimer = New PerformanceTimer
        objPerformanceTimer.CacheStartTime()

        bolProcessed = False

        'Append in buffer.
        If Not objEvents Is Nothing Then
            objEvents.AddProgressTextEvent.FireEvent("Installing data warehouses.")
            ' Indented only when events are given, matching the un-indent at the end, so the
            ' progress text stays balanced.
            objEvents.IndentProgressTextEvent.FireEvent()
        End If

        'Determine if developer mode is active.
        bolDeveloperMode = ActiveAppSpace.Singleton.TemporaryOptions.EnableDeveloperMode

        ' Mandatory installs ignore developer mode. Non-mandatory installs skip everything in
        ' developer mode and still return True.
        If bolMandatory Then
            'Mandatory so process.
            bolProceed = True
        Else
            'Do not install database if in developer mode.
            If bolDeveloperMode Then
                If Not objEvents Is Nothing Then
                    objEvents.AddProgressTextEvent.FireEvent("Data warehouses not installed while DEVELOPER MODE is on.")
                End If
                bolProceed = False
            Else
                'Optional or an extra arbiterary install.
                If objDataFiles.ActiveReadCount < objDataFiles.ActiveCount Then
                    If Not objEvents Is Nothing Then
                        objEvents.AddProgressTextEvent.FireEvent("Only missing data warehouses will get installed as not all data files will be processed.")
                    End If

                    'First priority is to install data selector so process install and make relationship.
                    bolProceed = True

                    ' Passed on as bolOnlyMissing. The system warehouses are always installed
                    ' only where missing, whatever this flag says.
                    bolOptional = True
                Else
                    bolProceed = True
                End If
            End If
        End If

        'Proceed in installing database and making relationship.
        If bolProceed Then

            'Export the system data warehouses first to avoid general ADO calls.
            If bolSuccessful Then
                ' System warehouses come first. The additional set is skipped when this step
                ' fails, and the method then returns False.
                bolSuccessful = WorkspaceProcessor.InstallSystemDataWarehouses(objWorkspace, objEvents, bolSilent, bolProcessed)
            End If

            'Export additional data warehouses second to avoid general ADO calls.
            If bolSuccessful Then
                bolSuccessful = WorkspaceProcessor.InstallAdditionalDataWarehouses(objWorkspace, bolOptional, objEvents, bolSilent, bolProcessed)
            End If

            If Not objEvents Is Nothing Then
                If bolProcessed = False Then
                    objEvents.AddProgressTextEvent.FireEvent("No data warehouses installed.")
                End If
            End If

        End If

        'Stop the time count.
        objPerformanceTimer.CacheCurrentTime()

        'Append in buffer.
        If Not objEvents Is Nothing Then

            objEvents.DisindentProgressTextEvent.FireEvent()
            If bolSuccessful = True Then
                objEvents.AddProgressTextEvent.FireEvent("Finished installing data warehouses.")
            Else
                objEvents.AddProgressTextEvent.FireEvent("Failed installing data warehouses.")
            End If
            objEvents.AppendProgressTextEvent.FireEvent(vbTab & objPerformanceTimer.GetRunningTimeString)

        End If

        Return bolSuccessful
    End Function

    ''' <summary>
    ''' Install data warehouse into a workspace if missing.
    ''' </summary>
    ''' <param name="objWorkspace">Workspace to install the database into.</param>
    ''' <param name="objEvents">Progress events.</param>
    ''' <param name="bolSilent">Silent mode without interaction.</param>
    ''' <param name="bolProcessed">Set as true if at least one data warehouse is processed.</param>
    ''' <returns>Successfully installed.</returns>
    Private Shared Function InstallSystemDataWarehouses(ByVal objWorkspace As Workspace, ByVal objEvents As ScrollingProgressEvents, ByVal bolSilent As Boolean, ByRef bolProcessed As Boolean) As Boolean
        Dim strResourceFolder As String
        Dim strInstallFolder As String
        Dim strSourcePath As String
        Dim strDestinationPath As String

        Dim objPerformanceTimer As PerformanceTimer
        Dim bolProceed As Boolean

        Try

            bolProceed = True

            'Start the time count.
            objPerformanceTimer = New PerformanceTimer

            strResourceFolder = AppSpaceFileSystem.GetWorkspaceSystemFilesResourceFolder()
            If Not objWorkspace Is Nothing Then
                strInstallFolder = WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace)
            Else
                strInstallFolder = WorkspaceFileSystem.GetActiveWorkspaceFolder
            End If

            'Go through each asset and install if needed.
            For Each strSourcePath In FileSystemWrapper.GetFiles(strResourceFolder)

                'Start the time count.
                objPerformanceTimer.CacheStartTime()

                If strSourcePath.Length > 0 Then
                    strDestinationPath = strInstallFolder & FileSystemWrapper.GetFile(strSourcePath)

                    ' Existing files are never replaced here, so an installed system database
                    ' keeps its data.
                    If FileSystemWrapper.FileExists(strDestinationPath) = False Then

                        If Not objEvents Is Nothing Then
                            objEvents.AddProgressTextEvent.FireEvent("Installing '" & FileSystemWrapper.GetFileNoExtension(strSourcePath) & "' data warehouse ... ")
                        End If

                        'Proceed to copying.
                        Try
                            Call FileSystemWrapper.CopyFile(strSourcePath, strDestinationPath, True)
                            ' Reset on each copy. Files already present do not touch this
                            ' flag, so an empty or fully installed resource folder still
                            ' returns True.
                            bolProceed = True
                        Catch objException As System.Exception
                            'The fail text will be appended later.
                            bolProceed = False
                        End Try
                        ' Or'd in, so the flag the caller passes across both install steps
                        ' records whether any copy succeeded.
                        bolProcessed = bolProcessed Or bolProceed

                        'Stop the time count.
                        objPerformanceTimer.CacheCurrentTime()

                        'Append in buffer.
                        If Not objEvents Is Nothing Then
                            objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolProceed)

                            objEvents.AppendProgressTextEvent.FireEvent(vbTab & objPerformanceTimer.GetRunningTimeString)
                        End If
                    End If
                End If

                ' The first failed copy stops the loop and the remaining files are not
                ' attempted.
                If bolProceed = False Then
                    Exit For
                End If
            Next

            'When installed, update the info.
            If bolProcessed Then
                Dim objWarehouseWorkspace As WorkspaceInfos
                Dim objInitialisationOptions As InitialisationOptions

                objWarehouseWorkspace = ActiveWorkspace.Singleton.WorkspaceInfos

                'Load in the initialisation options.
                objInitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions

                '***
                '*** Update WorkspaceVersion
                '***
                objWarehouseWorkspace.Clear()
                objWarehouseWorkspace.Populate()

                If objWarehouseWorkspace.DatabaseProduct.Length = 0 Then
                    objWarehouseWorkspace.DatabaseProduct = objInitialisationOptions.ProductName
                End If
                If objWarehouseWorkspace.DatabaseVersion.Length = 0 Then
                    objWarehouseWorkspace.DatabaseVersion = objInitialisationOptions.ProductVersion
                End If

                objWarehouseWorkspace = Nothing
                objInitialisationOptions = Nothing
            End If

        Catch objException As System.Exception
            bolProceed = False
        End Try

        Return bolProceed
    End Function

    ''' <summary>
    ''' Install data warehouse into a workspace if missing.
    ''' </summary>
    ''' <param name="objWorkspace">Workspace to install the database into.</param>
    ''' <param name="bolOnlyMissing">Install missing workspaces only.</param>
    ''' <param name="objEvents">Progress events.</param>
    ''' <param name="bolSilent">Silent mode without interaction.</param>
    ''' <param name="bolProcessed">Set as true if at least one data warehouse is processed.</param>
    ''' <returns>Successfully installed.</returns>
    Private Shared Function InstallAdditionalDataWarehouses(ByVal objWorkspace As Workspace, ByVal bolOnlyMissing As Boolean, ByVal objEvents As ScrollingProgressEvents, ByVal bolSilent As Boolean, ByRef bolProcessed As Boolean) As Boolean
        Dim strResourceFolder As String
        Dim strInstallFolder As String
        Dim strSourcePath As String
        Dim strDestinationPath As String

        Dim objPerformanceTimer As PerformanceTimer
        Dim bolInstall As Boolean
        Dim bolProceed As Boolean

        Try

            bolProceed = True

            'Start the time count.
            objPerformanceTimer = New PerformanceTimer

            strResourceFolder = AppSpaceFileSystem.GetWorkspaceAdditionalFilesResourceFolder()
            If Not objWorkspace Is Nothing Then
                strInstallFolder = WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace)
            Else
                strInstallFolder = WorkspaceFileSystem.GetActiveWorkspaceFolder
            End If

            'Go through each asset and install if needed.
            For Each strSourcePath In FileSystemWrapper.GetFiles(strResourceFolder)

                'Start the time count.
                objPerformanceTimer.CacheStartTime()

                If strSourcePath.Length > 0 Then
                    strDestinationPath = strInstallFolder & FileSystemWrapper.GetFile(strSourcePath)

                    If bolOnlyMissing Then
                        ' When not limited to missing files, every file is copied, including
                        ' ones already in the workspace.
                        bolInstall = FileSystemWrapper.FileExists(strDestinationPath) = False
                    Else
                        bolInstall = True
                    End If

                    If bolInstall Then

                        If Not objEvents Is Nothing Then
                            objEvents.AddProgressTextEvent.FireEvent("Installing '" & FileSystemWrapper.GetFileNoExtension(strSourcePath) & "' data warehouse ... ")
                        End If

                        'Proceed to copying.
                        Try
                            Call FileSystemWrapper.CopyFile(strSourcePath, strDestinationPath, True)
                            bolProceed = True
                        Catch objException As System.Exception
                            'The fail text will be appended later.
                            bolProceed = False
                        End Try
                        bolProcessed = bolProcessed Or bolProceed

                        'Stop the time count.
                        objPerformanceTimer.CacheCurrentTime()

                        'Append in buffer.
                        If Not objEvents Is Nothing Then
                            objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolProceed)

                            objEvents.AppendProgressTextEvent.FireEvent(vbTab & objPerformanceTimer.GetRunningTimeString)
                        End If
                    End If
                End If

                ' The first failed copy stops the loop. No product or version info is written
                ' by this step.
                If bolProceed = False Then
                    Exit For
                End If
            Next

        Catch objException As System.Exception
            bolProceed = False
        End Try

        Return bolProceed
    End Function

    ''' <summary>
    ''' Uninstall the system and additional data warehouses.
    ''' </summary>
    Public Shared Sub UninstallDataWarehouses(ByVal objWorkspace As Workspace)
        Dim strResourceFolder As String

        strResourceFolder = AppSpaceFileSystem.GetWorkspaceSystemFilesResourceFolder()
        ' Each call catches its own errors, so a failure in the system set does not stop
        ' removal of the additional set.
        Call WorkspaceProcessor.InternalUninstallDataWarehouses(objWorkspace, strResourceFolder)

        strResourceFolder = AppSpaceFileSystem.GetWorkspaceAdditionalFilesResourceFolder()
        Call WorkspaceProcessor.InternalUninstallDataWarehouses(objWorkspace, strResourceFolder)

    End Sub

    ''' <summary>
    ''' Uninstall the data warehouses found in a resource folder.
    ''' </summary>
    Private Shared Sub InternalUninstallDataWarehouses(ByVal objWorkspace As Workspace, ByVal strResourceFolder As String)
        Try
            Dim strInstallFolder As String

            If Not objWorkspace Is Nothing Then
                strInstallFolder = WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace)
            Else
                strInstallFolder = WorkspaceFileSystem.GetActiveWorkspaceFolder
            End If

            Dim strSourcePath As String
            Dim strDestinationPath As String


            'Go through each asset and delete if installed.
            For Each strSourcePath In FileSystemWrapper.GetFiles(strResourceFolder, {".mdb", ".accdb"})
                If strSourcePath.Length > 0 Then
                    strDestinationPath = strInstallFolder & FileSystemWrapper.GetFile(strSourcePath)

                    If FileSystemWrapper.FileExists(strDestinationPath) Then
                        Call FileSystemWrapper.DeleteFile(strDestinationPath)
                    End If
                End If
            Next

        Catch objException As System.Exception
        End Try

    End Sub

    ''' <summary>
    ''' Upgrade the workspace database to the current version.
    ''' </summary>
    ''' <param name="strSourceUpgradePath">File path to backup.</param>
    ''' <returns>Successfully upgraded.</returns>
    Public Shared Function UpgradeWorkspace(ByVal objWorkspace As Workspace, ByVal strSourceUpgradePath As String) As Boolean
        Dim objWorkspaceUpgrader As WorkspaceUpgrader
        Dim objInitialiseWorkspace As Workspace
        Dim bolCancelled As Boolean
        Dim bolSuccessful As Boolean

        Try
            Dim objWorkspaces As Workspaces = ActiveAppSpace.Singleton().Workspaces
            ' The active workspace is swapped in for the upgrader and restored afterwards,
            ' since the upgrader works on the active workspace.
            objInitialiseWorkspace = objWorkspaces.ActiveWorkspace
            objWorkspaces.ActiveWorkspace = objWorkspace

            objWorkspaceUpgrader = New WorkspaceUpgrader()
            bolSuccessful = objWorkspaceUpgrader.InitialiseUpgrade(strSourceUpgradePath, True, True, bolCancelled)

            ' The upgrade runs only when initialisation succeeds and the user did not cancel.
            If bolCancelled = False And bolSuccessful = True Then
                bolSuccessful = objWorkspaceUpgrader.UpgradeWorkspace()
            End If

            objWorkspaceUpgrader = Nothing
            objWorkspaces.ActiveWorkspace = objInitialiseWorkspace

        Catch objException As System.Exception
            bolSuccessful = False
        End Try

        'Successfully upgraded.
        Return bolSuccessful
    End Function

    ''' <summary>
    ''' Checks if the workspace folder contains the workspace files.
    ''' </summary>
    ''' <param name="strFolder">Workspace folder path.</param>
    ''' <returns>Workspace files exists.</returns>
    Public Shared Function WorkspaceFilesExists(ByVal strFolder As String) As Boolean
        'Returns a result based on whether the workspace file exists in the provided path.

        Try
            ' Any exception, including a bad folder path, counts as no workspace.
            Return FileSystemWrapper.FileExists(FileSystemWrapper.SafeFolder(strFolder) & "MelbeTia Workspace.mdb")
        Catch objException As System.Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts the paths to a workspace sub folder name if they are in the workspaces folder.
    ''' </summary>
    ''' <param name="strPath">File path to check.</param>
    ''' <param name="strUNCPath">UNC file path to check.</param>
    Public Shared Sub ParseWorkspaceFolder(ByRef strPath As String, ByRef strUNCPath As String)
        Dim strRootFolder As String = WorkspaceFileSystem.GetWorkspacesFolder()

        ' The local path is tried first. On a match both outputs become the same relative
        ' subfolder name. When neither path is inside the workspaces folder, both are left
        ' unchanged.
        If FileSystemWrapper.IsSubFolderEither(strRootFolder, strPath) Then
            strPath = FileSystemWrapper.GetSubFolderName(strRootFolder, strPath)
            strUNCPath = strPath
        ElseIf FileSystemWrapper.IsSubFolderEither(strRootFolder, strUNCPath) Then
            strPath = FileSystemWrapper.GetSubFolderName(strRootFolder, strUNCPath)
            strUNCPath = strPath
        End If
    End Sub

    ''' <summary>
    ''' Move a workspace folder without the additional subfolder.
    ''' </summary>
    ''' <param name="strOldPath">Old file path.</param>
    ''' <param name="strNewPath">New file path.</param>
    ''' <returns>Successfully moved.</returns>
    Public Shared Function MoveWorkspace(ByVal strOldPath As String, ByVal strNewPath As String) As Boolean

        On Error Resume Next


        Dim bolProceed As Boolean

        bolProceed = True

        'Only move if a valid path.
        If strNewPath.Length > 0 And strOldPath.Length > 0 Then

            If FileSystemWrapper.IsFolderEqual(strNewPath, strOldPath) = False Then

                'Move the folder.
                bolProceed = False
                bolProceed = FileSystemWrapper.MoveFolder(strOldPath, strNewPath, True)

            End If
        End If

        'Successful.
        Return bolProceed
    End Function

    ''' <summary>
    ''' Wraps a log file path for the selection dialog. ToString gives only the file name, which
    ''' is what the list shows and what the files are sorted by.
    ''' </summary>
    Private Class FileItem
        Private m_strFileName As String
        Private m_strDisplay As String

        Public Sub New(ByVal strFileName As String)
            m_strFileName = strFileName
            m_strDisplay = FileSystemWrapper.GetFile(m_strFileName)
        End Sub

        Public ReadOnly Property FileName() As String
            Get
                Return m_strFileName
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_strDisplay
        End Function
    End Class

    Public Shared Sub SendGetDataLogs()

        Dim objDetails() As String = {WorkspaceFileSystem.GetGetDataLogFolder(), WorkspaceFileSystem.GetAutoUploadLogFolder()}

        Dim objFiles As New SafeSortedList(Of String, FileItem)
        Dim objFileItem As FileItem
        Dim astrAttachments(), strTestAttachment As String

        For Each strFolderPath As String In objDetails
            For Each strTestAttachment In FileSystemWrapper.GetFiles(strFolderPath)

                objFileItem = New FileItem(strTestAttachment)
                ' Keyed by bare file name, so files from both log folders are sorted together
                ' by name.
                objFiles.SafeAdd(objFileItem.ToString(), objFileItem)

            Next
        Next

        'Select the order the files should appear.
        Dim objFile() As FileItem
        objFile = objFiles.ToArray()
        ' Reversed so the list runs in descending name order, and the first entry is the
        ' highest-sorting name.
        Array.Reverse(objFile)

        'Only get logs if they exist.
        If objFile.Length > 0 Then

            'Show the multi select dialog.
            Dim objMultiSelection As New MultiSelectionDialog()
            objMultiSelection.Icon = ResourcesHandler.GetApplicationIcon()
            objMultiSelection.Title = "Select the log files to send"
            objMultiSelection.MustSelect = True
            objMultiSelection.Items = objFile
            ' The highest-sorting file is preselected. Together with MustSelect, the dialog
            ' opens with a valid selection.
            objMultiSelection.SelectedItems = {objFile(0)}

            objMultiSelection.ShowDialog()

            ' Cancel or an empty selection leaves no attachments, and no email is prepared.
            If objMultiSelection.DialogResult = DialogResultEnum.OK AndAlso Not objMultiSelection.SelectedItems Is Nothing AndAlso objMultiSelection.SelectedItems.Length > 0 Then

                'Copy the attachments as strings into the list.
                ReDim astrAttachments(objMultiSelection.SelectedItems.Length - 1)
                For intCount As Integer = 0 To objMultiSelection.SelectedItems.Length - 1
                    astrAttachments(intCount) = (DirectCast(objMultiSelection.SelectedItems(intCount), FileItem)).FileName
                Next
            Else
                astrAttachments = Nothing
            End If

            'If there are attachments then fill out an email.
            If Not astrAttachments Is Nothing AndAlso astrAttachments.Length > 0 Then

                Dim objInitialisationOptions As InitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions

                'Send the log files.
                Dim objEmail As New EmailWrapper()
                objEmail.EmailTo = "support@vendor.example"
                objEmail.Subject = objInitialisationOptions.ProductNameAndVersion & " Get Data Log"
                objEmail.Body = "To the Support Team, " & System.Environment.NewLine & System.Environment.NewLine & "Here is the log files to check." & System.Environment.NewLine & System.Environment.NewLine
                objEmail.Attachments = astrAttachments
                objEmail.SendMail(False)
            End If

        Else
            ' Shown only when neither log folder holds any file.
            MessageBox.Show("There are no logs available to send.", "Send Get Data Logs", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

End Class
