' Backs up the workspace's Access data warehouses and its archived-data folder into new
' timestamped folders under the workspace backup folder. BackupWorkspace decides from the mode and
' the saved software options whether to back up and whether to ask first. It then prunes old
' backup folders and calls CompactDatabases, which makes the new folder, copies archived data and
' runs CompactDatabase for each warehouse. The option objects are taken from the application and
' workspace singletons in the constructor and shared by all methods. When a compact fails during a
' backup, the database file is copied as it is instead.
Imports System.Windows.Forms
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Core.Dialogs

Public Class BackupProcessor

    ''' <summary>
    ''' Option objects are read once from the ActiveAppSpace and ActiveWorkspace singletons when the
    ''' processor is built. The software options are also written back when the user ticks the
    ''' dialog's checkbox.
    ''' </summary>
    Private m_objInitialisationOptions As InitialisationOptions
    Private m_objSoftwareOptions As SoftwareOptions
    Private m_objWorkspaceOptions As WorkspaceOptions
    Private m_objEffectiveOptions As EffectiveOptions

    Public Sub New()
        Dim objActiveAppSpace As ActiveAppSpace
        Dim objActiveWorkspace As ActiveWorkspace

        objActiveAppSpace = ActiveAppSpace.Singleton
        m_objInitialisationOptions = objActiveAppSpace.InitialisationOptions
        m_objSoftwareOptions = objActiveAppSpace.SoftwareOptions

        objActiveWorkspace = Data.Workspace.ActiveWorkspace.Singleton
        m_objWorkspaceOptions = objActiveWorkspace.WorkspaceOptions
        m_objEffectiveOptions = objActiveWorkspace.EffectiveOptions
    End Sub


    ''' <summary>
    ''' Returns whether a backup was wanted and started, not whether it succeeded. Failures inside
    ''' the backup are reported by message boxes unless silent.
    ''' </summary>
    Public Function BackupWorkspace(Optional ByVal intMode As BackupWorkspaceModeEnum = BackupWorkspaceModeEnum.Manual) As Boolean
        Dim strBackupFolder As String
        Dim bolSilent As Boolean
        Dim bolBackupWorkspace As Boolean
        Dim strMessage As String
        Dim strProductName As String
        Dim bolCheckboxAvalable As Boolean
        Dim objBackupDialog As CustomDialog
        Dim enuYesNoPromptOnBackup As YesNoPromptMethod

        strBackupFolder = WorkspaceFileSystem.GetWorkspaceBackupFolder

        ' The folder is created up front, and the check at the end tells whether that creation
        ' worked before any backup is attempted.
        If Core.FileSystemWrapper.FolderExists(strBackupFolder) = False Then Call Core.FileSystemWrapper.CreateFolder(strBackupFolder)

        ' Manual always asks and Silent never asks. Quit and every other mode follow a saved
        ' Yes/Prompt/No option. Yes backs up quietly, Prompt asks, and No skips without a dialog.
        Select Case intMode
            Case BackupWorkspaceModeEnum.Manual
                bolSilent = False
                bolBackupWorkspace = True
                bolCheckboxAvalable = False
            Case BackupWorkspaceModeEnum.Silent
                bolSilent = True
                bolBackupWorkspace = True
                bolCheckboxAvalable = False
            Case BackupWorkspaceModeEnum.Quit
                bolCheckboxAvalable = True
                Select Case m_objSoftwareOptions.EnableAutoBackupOnExit.Value
                    Case YesNoPromptMethodEnum.Yes : bolSilent = True : bolBackupWorkspace = True
                    Case YesNoPromptMethodEnum.Prompt : bolSilent = False : bolBackupWorkspace = True
                    Case YesNoPromptMethodEnum.No : bolSilent = True : bolBackupWorkspace = False
                    ' An unrecognised option value falls back to asking the user.
                    Case Else : bolSilent = False : bolBackupWorkspace = True
                End Select
            ' This branch covers every mode other than Manual, Silent and Quit, including the data
            ' file, warehouse, version and clear-data modes worded below, and all of them share
            ' the settings option.
            Case Else
                bolCheckboxAvalable = True
                Select Case m_objSoftwareOptions.EnableAutoBackupOnSettings.Value
                    Case YesNoPromptMethodEnum.Yes : bolSilent = True : bolBackupWorkspace = True
                    Case YesNoPromptMethodEnum.Prompt : bolSilent = False : bolBackupWorkspace = True
                    Case YesNoPromptMethodEnum.No : bolSilent = True : bolBackupWorkspace = False
                    Case Else : bolSilent = False : bolBackupWorkspace = True
                End Select
        End Select

        If bolBackupWorkspace = True And bolSilent = False Then
            strProductName = m_objInitialisationOptions.ProductName

            Select Case intMode
                Case BackupWorkspaceModeEnum.ManageDataFiles : strMessage = "It is recommended to backup your " & strProductName & " workspace before managing data files." & Environment.NewLine & Environment.NewLine & "Do you want to backup the " & strProductName & " workspace now?"
                Case BackupWorkspaceModeEnum.ManageDataWarehouses : strMessage = "It is recommended to backup your " & strProductName & " workspace before managing data warehouses." & Environment.NewLine & Environment.NewLine & "Do you want to backup the " & strProductName & " workspace now?"
                Case BackupWorkspaceModeEnum.ManageVersions : strMessage = "It is recommended to backup your " & strProductName & " workspace before using version control." & Environment.NewLine & Environment.NewLine & "Do you want to backup the " & strProductName & " workspace now?"
                Case BackupWorkspaceModeEnum.ClearData : strMessage = "Do you want to backup the " & strProductName & " workspace before clearing the data?"
                Case Else
                    ' Either flag set adds budget data and comments to the reminder. Otherwise
                    ' only settings are mentioned.
                    If m_objEffectiveOptions.UseBudgetVersions = True Or m_objEffectiveOptions.UseComments = True Then
                        strMessage = "Do you want to backup the " & strProductName & " workspace now?" & Environment.NewLine & Environment.NewLine & "It is highly recommended to backup the " & strProductName & " workspace whenever budget data, comments or settings are changed."
                    Else
                        strMessage = "Do you want to backup the " & strProductName & " workspace now?" & Environment.NewLine & Environment.NewLine & "It is highly recommended to backup the " & strProductName & " workspace whenever settings are changed."
                    End If
            End Select

            objBackupDialog = New CustomDialog()

            objBackupDialog.DialogText = strMessage
            objBackupDialog.Title = "Backup " + strProductName + " Workspace"
            objBackupDialog.Button1 = "Yes"
            objBackupDialog.Button2 = "No"
            objBackupDialog.DialogWidth = 475
            objBackupDialog.DialogHeight = 175
            objBackupDialog.ShowInTaskbar = True

            ' Only the option-driven modes offer "Do not display again", because only they have a
            ' saved option to write the answer to.
            If bolCheckboxAvalable = True Then
                objBackupDialog.Checkbox = "Do not display again"
                objBackupDialog.CheckboxSelected = False
            End If

            objBackupDialog.Show()

            ' Any result other than the two buttons leaves bolBackupWorkspace True, so closing the
            ' dialog some other way still backs up.
            Select Case objBackupDialog.DialogResult
                Case CustomDialogResultEnum.Button1 : bolBackupWorkspace = True
                Case CustomDialogResultEnum.Button2 : bolBackupWorkspace = False
            End Select

            ' A ticked checkbox stores a value built from the user's answer, so the chosen
            ' behaviour is saved for that mode's option.
            If bolCheckboxAvalable = True And objBackupDialog.CheckboxSelected = True Then
                If bolBackupWorkspace = True Then
                    enuYesNoPromptOnBackup = New YesNoPromptMethod(CByte(1))
                Else
                    enuYesNoPromptOnBackup = New YesNoPromptMethod(CByte(0))
                End If

                ' Quit writes the exit option and every other mode writes the settings option,
                ' matching the option each mode read above.
                Select Case intMode
                    Case BackupWorkspaceModeEnum.Quit : m_objSoftwareOptions.WriteToDatabaseSingleString(SoftwareOptionEnum.EnableAutoBackupOnExit, enuYesNoPromptOnBackup.ToString)
                    Case Else : m_objSoftwareOptions.WriteToDatabaseSingleString(SoftwareOptionEnum.EnableAutoBackupOnSettings, enuYesNoPromptOnBackup.ToString)
                End Select
            End If
        End If

        If bolBackupWorkspace = True Then
            If Core.FileSystemWrapper.FolderExists(strBackupFolder) = True Then
                ' Old folders are pruned before the new one is created, so the count kept
                ' afterwards includes the new backup.
                RemoveOldBackupWorkspaces()
                ' No folder is passed, so Backup mode always makes a fresh timestamped folder.
                CompactDatabases(CompactDatabaseModeEnum.Backup, , bolSilent)
            ElseIf bolSilent = False Then
                ' This is reached only when the folder created at the start still does not exist,
                ' and the message appears only when not silent.
                MessageBox.Show("The  folder to store the workspace backup could not be created.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        Return bolBackupWorkspace
    End Function

    ''' <summary>
    ''' Repair compacts each Access warehouse in place. Backup and ManualBackup write compacted
    ''' copies into a backup folder, along with a copy of the archived-data folder. When objEvents
    ''' is given, progress lines are indented under a heading, with timings for each database and
    ''' the total.
    ''' </summary>
    Private Sub CompactDatabases(ByVal intMode As CompactDatabaseModeEnum, Optional ByVal strBackupFolder As String = "", Optional ByVal bolSilent As Boolean = False, Optional ByVal objEvents As ScrollingProgressEvents = Nothing)
        Dim strMDBPath As String
        Dim strPassword As String
        Dim strMDBName As String
        Dim strDestinationPath As String
        Dim strSourceFolder As String
        Dim strDestinationFolder As String
        Dim objDataWarehouses As DataWarehouses
        Dim objDataWarehouse As DataWarehouse
        Dim objDatabaseTimer As PerformanceTimer
        Dim objTimer As PerformanceTimer
        Dim strProgressText As String
        Dim bolSuccess As Boolean
        Dim datNow As DateTime

        objTimer = New PerformanceTimer()

        objTimer.CacheStartTime()

        ' An exception anywhere below ends the loop and is reported unless silent, so the
        ' remaining warehouses are skipped. The closing progress events after the Try still fire.
        Try
            ''''''''''''''''''''''
            ' Events and Logging
            ''''''''''''''''''''''
            If objEvents IsNot Nothing Then
                Select Case intMode
                    Case CompactDatabaseModeEnum.Repair : objEvents.AddProgressTextEvent.FireEvent("Compacting and repairing data warehouses.")
                    Case Else : objEvents.AddProgressTextEvent.FireEvent("Backing up data warehouses.")
                End Select

                objEvents.IndentProgressTextEvent.FireEvent()
            End If

            ''''''''''''''''''''''''''''
            ' Initialise backup folder
            ''''''''''''''''''''''''''''
            datNow = DateTime.Now

            ' ManualBackup keeps a folder supplied by the caller and makes a new one only when
            ' none is given. Backup always makes a new one.
            Select Case intMode
                Case CompactDatabaseModeEnum.Repair : strBackupFolder = ""
                Case CompactDatabaseModeEnum.Backup : strBackupFolder = GetNewBackupFolderPath()
                Case CompactDatabaseModeEnum.ManualBackup : If strBackupFolder.Length = 0 Then strBackupFolder = GetNewBackupFolderPath()
            End Select

            ' Repair leaves the folder empty, so no folder is created and no archived data is
            ' copied.
            If strBackupFolder.Length > 0 Then
                If Core.FileSystemWrapper.FolderExists(strBackupFolder) = False Then Call Core.FileSystemWrapper.CreateFolder(strBackupFolder)

                strSourceFolder = WorkspaceFileSystem.GetWorkspaceArchivedDataFolder

                If Core.FileSystemWrapper.FolderExists(strSourceFolder) = True Then
                    ' The copy goes into a subfolder of the backup folder named after the
                    ' archived-data folder.
                    strDestinationFolder = strBackupFolder & Core.FileSystemWrapper.GetFolderName(strSourceFolder)

                    Call Core.FileSystemWrapper.CreateFolder(strDestinationFolder)

                    Call Core.FileSystemWrapper.CopyFolder(strSourceFolder, strDestinationFolder, False)
                End If
            End If

            ''''''''''''''''''''''''''''''''''''
            ' Compact and backup data warehouses
            ''''''''''''''''''''''''''''''''''''''
            objDataWarehouses = ActiveWorkspace.Singleton.DataWarehouses

            ' An empty collection is reloaded, so warehouses not yet loaded in this session are
            ' still backed up.
            If objDataWarehouses.Count = 0 Then
                objDataWarehouses.Clear()
                objDataWarehouses.Populate(Nothing, False)
            End If

            For Each objDataWarehouse In objDataWarehouses
                ' Only Access warehouses are processed. Other types are skipped
                ' and get no progress line.
                Select Case objDataWarehouse.DataWarehouseType.value
                    Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007
                        objDatabaseTimer = New PerformanceTimer()

                        objDatabaseTimer.CacheStartTime()

                        strMDBPath = objDataWarehouse.GetEffectiveDatabasePath
                        strPassword = objDataWarehouse.Password
                        strMDBName = Core.FileSystemWrapper.GetFileNoExtension(strMDBPath)

                        Select Case intMode
                            ' Repair sets destination equal to source, so the database is
                            ' compacted onto itself. Backup modes join the backup folder with the
                            ' database's file name.
                            Case CompactDatabaseModeEnum.Repair : strDestinationPath = strMDBPath : strProgressText = "Compacting and repairing " & strMDBName & " ... "
                            Case CompactDatabaseModeEnum.Backup : strDestinationPath = strBackupFolder & Core.FileSystemWrapper.GetFile(strMDBPath) : strProgressText = "Backing up " & strMDBName & " ... "
                            Case CompactDatabaseModeEnum.ManualBackup : strDestinationPath = strBackupFolder & Core.FileSystemWrapper.GetFile(strMDBPath) : strProgressText = "Backing up " & strMDBName & " ... "
                            Case Else : strDestinationPath = strBackupFolder & Core.FileSystemWrapper.GetFile(strMDBPath) : strProgressText = "Backing up " & strMDBName & " ... "
                        End Select

                        If objEvents IsNot Nothing Then objEvents.AddProgressTextEvent.FireEvent(strProgressText)

                        ' bolSuccess is False when compaction failed, even if the fallback copy
                        ' inside CompactDatabase saved the file.
                        bolSuccess = CompactDatabase(strMDBPath, strDestinationPath, strPassword, intMode, bolSilent)

                        objDatabaseTimer.CacheCurrentTime()

                        If objEvents IsNot Nothing Then
                            objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolSuccess)

                            objEvents.AppendProgressTextEvent.FireEvent(vbTab & objDatabaseTimer.GetRunningTimeString)
                        End If
                End Select
            Next

        Catch objException As Exception
            If bolSilent = False Then MessageBox.Show("Errors occurred backing up data warehouses." & Environment.NewLine & Environment.NewLine & objException.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The total timer stops here, after the Try, so it is recorded even when an exception cut
        ' the loop short.
        objTimer.CacheCurrentTime()

        If objEvents IsNot Nothing Then
            objEvents.DisindentProgressTextEvent.FireEvent()

            Select Case intMode
                Case CompactDatabaseModeEnum.Repair : objEvents.AddProgressTextEvent.FireEvent("Finished compacting and repairing data warehouses.")
                Case Else : objEvents.AddProgressTextEvent.FireEvent("Finished backing up data warehouses.")
            End Select

            objEvents.AppendProgressTextEvent.FireEvent(vbTab & objTimer.GetRunningTimeString)
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the source file is missing, when the wrapper throws, or when the wrapper
    ''' reports failure. It then tries a fallback or reports the error, depending on the mode.
    ''' </summary>
    Private Function CompactDatabase(ByVal strSourcePath As String, ByVal strDestinationPath As String, ByVal strPassword As String, ByVal intMode As CompactDatabaseModeEnum, ByVal bolSilent As Boolean) As Boolean
        Dim bolSuccess As Boolean

        Try
            If Core.FileSystemWrapper.FileExists(strSourcePath) = True Then
                bolSuccess = CompactDatabaseWrapper.CompactDatabase(strSourcePath, strDestinationPath, strPassword, bolSilent)
            Else
                bolSuccess = False
            End If
        Catch objException As Exception
            bolSuccess = False

        End Try

        If bolSuccess = False Then
            Select Case intMode
                Case CompactDatabaseModeEnum.Backup, CompactDatabaseModeEnum.ManualBackup
                    ' In backup modes, a failed compact falls back to copying the file with
                    ' overwrite. The case-insensitive comparison skips the copy when destination
                    ' and source are the same path.
                    If String.Compare(strSourcePath, strDestinationPath, True) <> 0 Then Call Core.FileSystemWrapper.CopyFile(strSourcePath, strDestinationPath, True)
                Case Else
                    ' Repair has no fallback, so the only trace of a failed compact is this
                    ' message, or the progress line when silent.
                    If bolSilent = False Then MessageBox.Show("Errors occurred compacting database." & Environment.NewLine & Environment.NewLine & strSourcePath, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End If

        ' A successful fallback copy still returns False, so progress shows the compact as failed.
        Return bolSuccess
    End Function

    ''' <summary>
    ''' Passes 1 as the number about to be backed up, so pruning leaves room for exactly one new
    ''' folder within the configured count.
    ''' </summary>
    Private Sub RemoveOldBackupWorkspaces()
        Dim strBackupFolder As String
        Dim intBackupDatabasesCount As Integer

        strBackupFolder = WorkspaceFileSystem.GetWorkspaceBackupFolder
        intBackupDatabasesCount = m_objWorkspaceOptions.BackupDatabaseCount

        Call RemoveOldBackupFolders(strBackupFolder, 1, intBackupDatabasesCount)
    End Sub

    ''' <summary>
    ''' Deletes folders from the start of the array GetFolders returns, so which backups go depends
    ''' on that order. The new folder names begin with a yyMMdd - HHmm stamp.
    ''' </summary>
    Private Sub RemoveOldBackupFolders(ByVal strBackupFolder As String, ByVal intToBackup As Integer, ByVal intToKeep As Integer)
        Dim strBackupWorkspaceFolders() As String
        Dim intBackupWorkspaceFolderCount As Integer
        Dim i As Integer

        If Core.FileSystemWrapper.FolderExists(strBackupFolder) = False Then Call Core.FileSystemWrapper.CreateFolder(strBackupFolder)

        If Core.FileSystemWrapper.FolderExists(strBackupFolder) = True Then
            ' A keep count below the number to back up is raised to it. For example, a count of 0
            ' with 1 to back up becomes 1, which leaves 0 old folders, so all of them are deleted.
            If intToKeep < intToBackup Then intToKeep = intToBackup

            strBackupWorkspaceFolders = Core.FileSystemWrapper.GetFolders(strBackupFolder)

            intBackupWorkspaceFolderCount = strBackupWorkspaceFolders.Length

            ' For example, with 5 folders, 3 to keep and 1 to back up, 2 may stay. 5 is greater
            ' than 2, so i runs from 0 to 5-2-1=2 and deletes three folders, leaving 2 plus the
            ' new one.
            If intBackupWorkspaceFolderCount > (intToKeep - intToBackup) And intBackupWorkspaceFolderCount > 0 Then
                For i = 0 To intBackupWorkspaceFolderCount - (intToKeep - intToBackup) - 1
                    ' Empty entries are skipped, so no delete is attempted on an empty path.
                    If strBackupWorkspaceFolders(i).Length > 0 Then
                        Call Core.FileSystemWrapper.DeleteFolder(strBackupWorkspaceFolders(i), True)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the stamp as yyMMdd, a spaced hyphen, then HHmm, so it is precise only to the minute.
    ''' Two backups in the same minute would collide without the counter below.
    ''' </summary>
    Private Function GetNewBackupFolderPath() As String
        Dim strBackupFolder As String
        Dim strNewBackupFolder As String
        Dim strDateTime As String
        Dim datNow As DateTime
        Dim i As Integer

        datNow = DateTime.Now
        strDateTime = datNow.ToString("yyMMdd") & " - " & datNow.ToString("HHmm")
        strBackupFolder = Core.FileSystemWrapper.SafeFolder(WorkspaceFileSystem.GetWorkspaceBackupFolder)

        strNewBackupFolder = strBackupFolder & Core.FileSystemWrapper.SafeFolder(strDateTime)

        'If backup folder exists, keep adding a timestamp counter until a free folder name is found
        i = 0

        ' For a taken name, " 1", " 2" and so on are appended to the stamp until a folder with
        ' that name does not exist. The counter restarts at 1 on every call.
        Do While Core.FileSystemWrapper.FolderExists(strNewBackupFolder) = True
            i = i + 1

            strNewBackupFolder = strBackupFolder & Core.FileSystemWrapper.SafeFolder(strDateTime & " " & i.ToString)
        Loop

        Return strNewBackupFolder
    End Function

#Region " Private Enumeraitons "

    ''' <summary>
    ''' Selects how CompactDatabases behaves. Repair works in place with no backup folder. Backup
    ''' always makes a new folder, and ManualBackup uses a caller-supplied folder when one is given.
    ''' </summary>
    Private Enum CompactDatabaseModeEnum
        Repair
        Backup
        ManualBackup
    End Enum

#End Region

End Class
