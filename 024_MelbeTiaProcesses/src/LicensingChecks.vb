' Checks whether the current licence allows features, limits and install locations before the
' application uses them, and asks the user to subscribe, enter a licence key, change the setup or
' cancel when it does not. Every public check reads the licence from the ActiveAppSpace singleton
' and the data from the ActiveWorkspace singleton, and returns True when the action may go ahead.
' A silent flag turns off every dialog so that only the result is returned. Each check loops on a
' retest flag set by the shared prompt routines in the Support region. Entering a licence key or
' managing files, workspaces or warehouses makes the check read the licence again and count again.
' Per-file checks carry ByRef flags across the data files of one run, so that a choice made for
' one file is applied to the files after it.
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core
Imports MelbeTia.Data.Workspace

''' <summary>
''' All members are Shared and the class keeps no fields of its own. All state comes from the
''' application and workspace singletons at the moment of each call, so a check always reflects the
''' licence and data as they are when it runs.
''' </summary>
Public Class LicensingChecks

#Region "Installation Folder"
    ''' <summary>
    ''' Runs the four location checks in a fixed order: network, terminal server, Dropbox, then
    ''' OneDrive. Once one of them returns False the remaining ones are skipped, so the user sees at
    ''' most one location prompt per call. With bolSilent True no dialog is shown and only the
    ''' combined result comes back.
    ''' </summary>
    Public Shared Function CheckInstallationFolder(ByVal bolSilent As Boolean) As Boolean
        ' Starts at True so that the first check runs. Each later check runs only while every
        ' earlier one has passed.
        Dim intActionResult As Boolean = True

        ' The install folder is worked out once here and the same value is passed to all four
        ' checks.
        Dim strInstallationFolder As String = Data.Configuration.AppSpaceFileSystem.GetMainFolder()
        Dim objLicensing As Data.Configuration.Licensing = Data.Configuration.ActiveAppSpace.Singleton().Licensing

        If intActionResult = True Then intActionResult = LicensingChecks.CheckInstallationFolder_Network(strInstallationFolder, objLicensing, bolSilent)
        If intActionResult = True Then intActionResult = LicensingChecks.CheckInstallationFolder_TerminalServer(strInstallationFolder, objLicensing, bolSilent)
        If intActionResult = True Then intActionResult = LicensingChecks.CheckInstallationFolder_Dropbox(strInstallationFolder, objLicensing, bolSilent)
        If intActionResult = True Then intActionResult = LicensingChecks.CheckInstallationFolder_OneDrive(strInstallationFolder, objLicensing, bolSilent)

        Return intActionResult
    End Function

    ''' <summary>
    ''' Fails only when the licence disallows network installs and the install folder is a network
    ''' path. The Do loop repeats while the prompt reports a retest, which happens after a licence
    ''' key is entered. Each pass reads EffectiveLicensingOptions again, so a newly entered key can
    ''' lift the block without a restart.
    ''' </summary>
    Private Shared Function CheckInstallationFolder_Network(ByVal strInstallFolder As String, _
                                                            ByVal objLicensing As Licensing, _
                                                            ByVal bolSilent As Boolean) As Boolean
        Dim bolRetest As Boolean
        Dim bolCheckResult As Boolean
        Try
            Do
                ' Reset on every pass so that the branches below decide the result from the
                ' current licence alone.
                bolCheckResult = True
                If objLicensing.EffectiveLicensingOptions.AllowInstallNetwork = False Then
                    If FileSystemWrapper.IsNetworkPath(strInstallFolder) = True Then
                        If bolSilent = False Then
                            ' The prompt gets an empty prefix, the location as its suffix, no edit
                            ' action and a Quit cancel button. The literal False passed to the
                            ' ByRef bolEdit parameter is a temporary, so any edit flag the prompt
                            ' sets is thrown away. With an empty edit caption no edit choice is
                            ' offered anyway.
                            PromptSubscribeOptionEx(SystemOptionSystemTypeEnum.InstallationLocationOnNetwork, _
                                                    "run from a network location", _
                                                    "", _
                                                    "It is currently installed in the following folder: " & strInstallFolder, _
                                                    "", _
                                                    "", _
                                                    "Quit", _
                                                    "HelpID:License002", _
                                                    False, _
                                                    bolRetest)

                            ' Stays False even when a retest was requested. The next pass
                            ' recomputes it, and it only turns True if the licence now allows
                            ' network installs.
                            bolCheckResult = False
                        Else
                            ' In silent mode a disallowed location fails at once, and clearing
                            ' bolRetest makes sure the loop ends.
                            bolCheckResult = False
                            bolRetest = False
                        End If
                    Else
                        bolCheckResult = True
                        bolRetest = False
                    End If
                Else
                    bolCheckResult = True
                    bolRetest = False
                End If
            Loop While bolRetest = True
        Catch ex As Exception
            ' Any exception while evaluating the location makes this check pass (True), so an
            ' error during detection does not stop the remaining checks from running.
            bolCheckResult = True
        End Try
        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Same structure as the network check, but the condition is that the operating system is a
    ''' terminal server. The install folder appears only in the message text. The suffix tells the
    ''' user to run the program from their own machine instead.
    ''' </summary>
    Private Shared Function CheckInstallationFolder_TerminalServer(ByVal strInstallFolder As String, _
                                                                   ByVal objLicensing As Licensing, _
                                                                   ByVal bolSilent As Boolean) As Boolean
        Dim bolRetest As Boolean
        Dim bolCheckResult As Boolean
        Try
            Do
                ' bolCheckResult is not reset at the top of this loop. Every branch below assigns
                ' it, so each pass still ends with a fresh value.
                If objLicensing.EffectiveLicensingOptions.AllowInstallTerminalServer = False Then
                    If OperatingSystemWrapper.IsTerminalServer() = True Then
                        If bolSilent = False Then
                            PromptSubscribeOptionEx(SystemOptionSystemTypeEnum.InstallationLocationOnTerminalServer, _
                                                    "run on a terminal server", _
                                                    "", _
                                                    "It is currently installed in the following location: " & strInstallFolder, _
                                                    "Alternatively, move it off of the terminal server and run it from your machine.", _
                                                    "", _
                                                    "Quit", _
                                                    "HelpID:License003", _
                                                    False, _
                                                    bolRetest)

                            bolCheckResult = False
                        Else
                            bolCheckResult = False
                            bolRetest = False
                        End If
                    Else
                        bolCheckResult = True
                        bolRetest = False
                    End If
                Else
                    bolCheckResult = True
                    bolRetest = False
                End If
            Loop While bolRetest = True
        Catch ex As Exception
            ' As in the network check, an exception during detection makes the check pass.
            bolCheckResult = True
        End Try
        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Fails when the licence disallows Dropbox installs and the install folder lies inside the
    ''' detected Dropbox folder. If no Dropbox folder is found, the install folder counts as outside
    ''' it and the check passes.
    ''' </summary>
    Private Shared Function CheckInstallationFolder_Dropbox(ByVal strInstallFolder As String, _
                                                            ByVal objLicensing As Licensing, _
                                                            ByVal bolSilent As Boolean) As Boolean
        Dim strDropboxFolder As String
        Dim bolIsDropboxFolder As Boolean
        Dim bolRetest As Boolean
        Dim bolCheckResult As Boolean
        Try
            Do
                If objLicensing.EffectiveLicensingOptions.AllowInstallDropbox = False Then
                    strDropboxFolder = FileSystemWrapper.GetDropboxFolder()
                    ' A zero-length result means no Dropbox folder was detected. If the call
                    ' returned Nothing, reading Length would throw instead, and the Catch below
                    ' would let the check pass.
                    If strDropboxFolder.Length > 0 Then
                        ' Called with the Dropbox folder as the first argument and the install
                        ' folder as the second. A True result is what triggers the prompt.
                        bolIsDropboxFolder = FileSystemWrapper.IsSubFolderExact(strDropboxFolder, strInstallFolder)
                    Else
                        bolIsDropboxFolder = False
                    End If
                    If bolIsDropboxFolder = True Then
                        If bolSilent = False Then
                            PromptSubscribeOptionEx(SystemOptionSystemTypeEnum.InstallationLocationOnDropboxFolder, _
                                                    "run from within the dropbox folder", _
                                                    "", _
                                                    "It is currently installed in your dropbox folder at the following location: " & strInstallFolder, _
                                                    "Alternatively, move it out of your dropbox folder.", _
                                                    "", _
                                                    "Quit", _
                                                    "HelpID:License004", _
                                                    False, _
                                                    bolRetest)

                            bolCheckResult = False
                        Else
                            bolCheckResult = False
                            bolRetest = False
                        End If
                    Else
                        bolCheckResult = True
                        bolRetest = False
                    End If
                Else
                    bolCheckResult = True
                    bolRetest = False
                End If
            Loop While bolRetest = True
        Catch ex As Exception
            ' Exceptions, including one from the folder lookup, make the check pass.
            bolCheckResult = True
        End Try
        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Mirrors the Dropbox check, but tests the install folder against the OneDrive folder and uses
    ''' its own message and help ID.
    ''' </summary>
    Private Shared Function CheckInstallationFolder_OneDrive(ByVal strInstallFolder As String, _
                                                             ByVal objLicensing As Licensing, _
                                                             ByVal bolSilent As Boolean) As Boolean
        Dim strOneDriveFolder As String
        Dim bolIsOneDriveFolder As Boolean
        Dim bolRetest As Boolean
        Dim bolCheckResult As Boolean
        Try
            Do
                ' The gate is the same AllowInstallDropbox option the Dropbox check reads, and the
                ' prompt below uses the same Dropbox option enum. One licence setting therefore
                ' governs both folders, and the same next edition is suggested for both.
                If objLicensing.EffectiveLicensingOptions.AllowInstallDropbox = False Then
                    strOneDriveFolder = FileSystemWrapper.GetOneDriveFolder()
                    If strOneDriveFolder.Length > 0 Then
                        bolIsOneDriveFolder = FileSystemWrapper.IsSubFolderExact(strOneDriveFolder, strInstallFolder)
                    Else
                        bolIsOneDriveFolder = False
                    End If
                    If bolIsOneDriveFolder = True Then
                        If bolSilent = False Then
                            ' The subscribe target comes from the option enum, so the edition
                            ' offered here is the one found for the Dropbox option.
                            PromptSubscribeOptionEx(SystemOptionSystemTypeEnum.InstallationLocationOnDropboxFolder, _
                                                    "run from within the OneDrive folder", _
                                                    "", _
                                                    "It is currently installed in your OneDrive/SkyDrive folder at the following location: " & strInstallFolder, _
                                                    "Alternatively, move it out of your OneDrive folder.", _
                                                    "", _
                                                    "Quit", _
                                                    "HelpID:License019", _
                                                    False, _
                                                    bolRetest)

                            bolCheckResult = False
                        Else
                            bolCheckResult = False
                            bolRetest = False
                        End If
                    Else
                        bolCheckResult = True
                        bolRetest = False
                    End If
                Else
                    bolCheckResult = True
                    bolRetest = False
                End If
            Loop While bolRetest = True
        Catch ex As Exception
            bolCheckResult = True
        End Try
        Return bolCheckResult
    End Function

#End Region

#Region "Advanced Data File Management"
    ''' <summary>
    ''' Passes straight through the UseAdvancedDataFileManagement licence flag. When the flag is off
    ''' and the call is not silent, it shows a prompt with only a Cancel button. The Try sits inside
    ''' the loop, and an exception there makes the check fail, unlike the location checks.
    ''' </summary>
    Public Shared Function CheckAdvancedDataFileManagement(ByVal bolSilent As Boolean) As Boolean
        Dim objLicensing As Data.Configuration.Licensing = Data.Configuration.ActiveAppSpace.Singleton().Licensing

        Dim bolRetest As Boolean
        Dim bolCheckResult As Boolean
        Do
            Try
                ' Read on every pass, so a licence key entered through the prompt is picked up on
                ' the retest.
                bolCheckResult = objLicensing.EffectiveLicensingOptions.UseAdvancedDataFileManagement
                If bolCheckResult = False Then
                    If bolSilent = False Then
                        ' PromptSubscribeOption offers no edit choice. bolRetest comes back True
                        ' only when the user chose Enter License Key, and that choice repeats the
                        ' loop.
                        PromptSubscribeOption(SystemOptionSystemTypeEnum.UseAdvancedDataFileManagement, _
                                              "use the Advanced Data File Management Functionality", _
                                              "Cancel", "", bolRetest)
                        bolCheckResult = False
                    Else
                        bolCheckResult = False
                        bolRetest = False
                    End If
                Else
                    bolCheckResult = True
                    bolRetest = False
                End If
            Catch ex As Exception
                ' Clearing bolRetest together with the failure ensures an exception cannot keep
                ' the loop spinning.
                bolCheckResult = False
                bolRetest = False
            End Try
        Loop While bolRetest = True
        Return bolCheckResult
    End Function
#End Region

#Region "Data File Count"
    ''' <summary>
    ''' Compares the number of active data files, plus one when an action other than Check is about
    ''' to add a file, with the licensed data file count. Example with 3 licensed and 3 active:
    ''' Check tests 3 &gt; 3, which is false, so it passes. Any other action tests 4 &gt; 3 and
    ''' prompts.
    ''' </summary>
    Public Shared Function CheckDataFilesCount(ByVal intAction As GenericActionEnum, _
                                               ByVal bolSilent As Boolean) As Boolean
        ' With On Error Resume Next a failing statement is skipped and execution carries on. A
        ' failed read leaves its variable at its previous value, which is zero on the first pass.
        On Error Resume Next

        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
        Dim objLicensing As Data.Configuration.Licensing = objActiveAppSpace.Licensing

        Dim objActiveWorkspace As Data.Workspace.ActiveWorkspace = Data.Workspace.ActiveWorkspace.Singleton()
        Dim objDataFiles As Data.Workspace.DataFiles = objActiveWorkspace.DataFiles

        Dim bolCheckResult As Boolean

        Dim intLicensedCount As Integer
        Dim intCurrentCount As Integer
        Dim intTestingCount As Integer
        Dim intAdjustingCount As Integer = 0

        Dim strEditButtonCaption As String
        Dim strCancelButtonCaption As String
        Dim strErrorSuffix As String
        ' Only Check offers a Manage button and the matching sentence ending. Other actions count
        ' the file about to be added through intAdjustingCount.
        If intAction = GenericActionEnum.Check Then
            strEditButtonCaption = "Manage"
            strCancelButtonCaption = "Cancel"
            strErrorSuffix = " or click Manage to disable or remove the additional data files"
        Else
            strEditButtonCaption = ""
            strCancelButtonCaption = "Cancel"
            strErrorSuffix = ""
            intAdjustingCount = intAdjustingCount + 1
        End If

        Dim bolRetest As Boolean
        Dim bolEdit As Boolean
        Do
            ' Both counts are read again on every pass. A licence key entered or files removed
            ' through Manage change the outcome of the retest.
            intLicensedCount = objLicensing.EffectiveLicensingOptions.DataFilesCount
            intCurrentCount = objDataFiles.ActiveCount
            intTestingCount = intAdjustingCount + intCurrentCount

            If intTestingCount > intLicensedCount Then
                If bolSilent = False Then
                    ' The dialog shows intCurrentCount, not the adjusted testing count. Adding a
                    ' fourth file under a limit of 3 therefore reads "licensed to use 3 ... but
                    ' you currently have 3".
                    PromptSubscribeOption_Count(SystemOptionSystemTypeEnum.DataFilesCount, _
                                                "Data Files", _
                                                "", _
                                                strErrorSuffix, _
                                                intCurrentCount, _
                                                intLicensedCount, _
                                                strEditButtonCaption, _
                                                strCancelButtonCaption, _
                                                "", _
                                                bolEdit, _
                                                bolRetest)

                    ' After the user chooses Manage, the data file manager opens and the loop is
                    ' forced to run again. It ends only when the counts fit, or when the user
                    ' cancels or the prompt returns without a retest.
                    If bolEdit = True Then
                        Dialogs.ShowManageDataFiles(False)
                        bolRetest = True
                    End If
                End If
                ' The result stays False on any pass that exceeds the limit, including passes that
                ' go on to retest. Only a passing pass sets it to True.
                bolCheckResult = False
            Else
                bolCheckResult = True
                bolRetest = False
            End If
        Loop While bolRetest = True
        Return bolCheckResult
    End Function
#End Region

#Region "Archive Historical Data"
    ''' <summary>
    ''' Walks every data file and runs the archive-history check, then the partial get data check,
    ''' on each one. bolEdited is shared across files for the archive check. Once the user chooses
    ''' Disable for one file, the archive check for each later file becomes silent and disables that
    ''' file automatically. bolBackedUp is shared by both checks, so the workspace is backed up at
    ''' most once per run when the backup succeeds.
    ''' </summary>
    Public Shared Function CheckDataFileArchiveHistoricalDataMethods(ByVal intActionEnum As GenericActionEnum, _
                                                                ByVal bolSilent As Boolean) As Boolean
        Dim bolCheckResult As Boolean = True
        Dim bolEdited As Boolean = False
        Dim bolGetDataProcessed As Boolean = False
        Dim bolBackedUp As Boolean = False

        Dim objDataFiles As Data.Workspace.DataFiles = Data.Workspace.ActiveWorkspace.Singleton().DataFiles
        For Each objDataFile As Data.Workspace.DataFile In objDataFiles
            ' VB's And evaluates both operands. The partial get data check below therefore still
            ' runs for a file whose archive check has just failed.
            bolCheckResult = bolCheckResult And LicensingChecks.InternalCheckDataFileArchiveHistoricalData(objDataFiles, _
                                                                                     objDataFile, _
                                                                                     intActionEnum, _
                                                                                     bolSilent, _
                                                                                     bolEdited, _
                                                                                     bolBackedUp)
            ' bolGetDataProcessed carries the edit state for the partial get data check
            ' separately, so a Disable choice in the archive check does not silence the partial
            ' get data prompt.
            bolCheckResult = bolCheckResult And LicensingChecks.InternalCheckDataFilePartialGetData(objDataFiles, _
                                                                                       objDataFile, _
                                                                                       intActionEnum, _
                                                                                       bolSilent, _
                                                                                       bolGetDataProcessed, _
                                                                                       bolBackedUp)
            ' Stops at the first file that fails either check, and the overall result stays False.
            If bolCheckResult = False Then
                Exit For
            End If
        Next

        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Single-file form. The literal False arguments for the ByRef flags are temporaries, so each
    ''' call prompts on its own terms and backs up on its own if the user chooses to disable.
    ''' </summary>
    Public Shared Function CheckDataFileArchiveHistoricalDataMethod(ByVal objDataFiles As Data.Workspace.DataFiles, _
                                                                    ByVal objDataFile As Data.Workspace.DataFile, _
                                                                    ByVal intActionEnum As GenericActionEnum, _
                                                                    ByVal bolSilent As Boolean) As Boolean
        Dim bolCheckResult As Boolean = True
        bolCheckResult = bolCheckResult And LicensingChecks.InternalCheckDataFileArchiveHistoricalData(objDataFiles, _
                                                                                     objDataFile, _
                                                                                     intActionEnum, _
                                                                                     bolSilent, _
                                                                                     False, False)
        bolCheckResult = bolCheckResult And LicensingChecks.InternalCheckDataFilePartialGetData(objDataFiles, _
                                                                                    objDataFile, _
                                                                                    intActionEnum, _
                                                                                    bolSilent, _
                                                                                    False, False)

        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Fails for a file that archives historical data while the licence lacks UseArchiveHistory. If
    ''' the user picks the edit button, the method backs up the workspace once, switches the file's
    ''' archive method to Disabled, saves it, and then reports True. bolEdited goes back to the
    ''' caller so that later files can be handled silently.
    ''' </summary>
    Private Shared Function InternalCheckDataFileArchiveHistoricalData(ByVal objDataFiles As Data.Workspace.DataFiles, _
                                                                       ByVal objDataFile As Data.Workspace.DataFile, _
                                                                       ByVal intActionEnum As GenericActionEnum, _
                                                                       ByVal bolSilent As Boolean, _
                                                                       ByRef bolEdited As Boolean, _
                                                                       ByRef bolBackedUp As Boolean) As Boolean
        ' Errors are skipped line by line. A failing licence or file read does not abort the
        ' check, but it can leave the flags with their reset values.
        On Error Resume Next
        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
        Dim objLicensing As Data.Configuration.Licensing = objActiveAppSpace.Licensing

        Dim strErrorPrefix As String
        Dim strErrorSuffix As String
        Dim strEditActionText As String
        Dim strEditButtonCaption As String
        Dim strCancelButtonCaption As String
        ' Check offers a Disable button with matching wording. Manage offers no edit button,
        ' labels the cancel button OK and tells the user which archive option to set by hand. Any
        ' other action shows the bare message.
        Select Case intActionEnum
            Case GenericActionEnum.Check
                strEditButtonCaption = "Disable"
                strCancelButtonCaption = "Cancel"
                strErrorPrefix = "The '" & objDataFile.DataFileName & "' data file is currently configured to archive historical data which increases the performance of the Get Data."
                strErrorSuffix = ""
                strEditActionText = "Otherwise, click " & strEditButtonCaption & " to disable the archive historical data feature for this data file."
            Case GenericActionEnum.Manage
                strEditButtonCaption = ""
                strCancelButtonCaption = "OK"
                strErrorPrefix = ""
                strErrorSuffix = ""
                ' The option name in the message comes from ToString on a new
                ' ArchiveHistoricalDataMethod built from NotArchiveHistoricalData. The text
                ' therefore follows whatever that type renders.
                strEditActionText = "Alternatively, click 'OK' to disable the archive of historical data. You will then need to set the 'Archive Option' in the 'Options' tab to '" & New Data.Workspace.ArchiveHistoricalDataMethod(Data.Workspace.ArchiveHistoricalDataMethodEnum.NotArchiveHistoricalData).ToString & "'."
            Case Else
                strEditButtonCaption = ""
                strCancelButtonCaption = "Cancel"
                strErrorPrefix = ""
                strErrorSuffix = ""
                strEditActionText = ""
        End Select

        ' Once an earlier file in the same run has been edited, prompts are suppressed. The silent
        ' branch below then copies bolEdited into bolEdit, so the later file is disabled
        ' automatically.
        If bolEdited = True Then bolSilent = True

        Dim bolRetest As Boolean
        Dim bolEdit As Boolean
        Dim bolCheckResult As Boolean
        Do
            ' All three flags are reset on each pass so that a retest after a licence key is
            ' entered starts from a passing state.
            bolRetest = False
            bolEdit = False
            bolCheckResult = True

            ' Select Case True takes the first Case whose expression is True. The trailing Case
            ' True catches every file that is not archiving history.
            Select Case True
                Case objDataFile.ArchiveHistoricalDataMethod.IsArchivingHistory
                    If objLicensing.EffectiveLicensingOptions.UseArchiveHistory = False Then
                        If bolSilent = False Then
                            PromptSubscribeOptionEx(SystemOptionSystemTypeEnum.UseArchiveHistory, _
                                                    "archive historical data", _
                                                    strErrorPrefix, _
                                                    strErrorSuffix, _
                                                    strEditActionText, _
                                                    strEditButtonCaption, _
                                                    strCancelButtonCaption, _
                                                    "HelpID:License011", _
                                                    bolEdit, _
                                                    bolRetest)
                        Else
                            ' When silent, bolEdit copies bolEdited. The file is disabled
                            ' automatically only if a file was already edited in this run.
                            ' Otherwise it simply fails.
                            bolEdit = bolEdited
                            bolRetest = False
                        End If
                        bolCheckResult = False
                    End If
                Case True
                    bolRetest = False
                    bolEdit = False
                    bolCheckResult = True
            End Select

            ' The edit path is entered from the Disable button or from the silent carry-over. It
            ' always ends the loop with a passing result.
            If bolEdit = True Then
                ' The backup runs before the first change. bolBackedUp records whether it
                ' succeeded, so a failed backup is tried again on the next edit. The disable below
                ' goes ahead whatever the backup returned.
                If bolBackedUp = False Then
                    Dim objBackupProcessor As New BackupProcessor()
                    bolBackedUp = objBackupProcessor.BackupWorkspace(BackupWorkspaceModeEnum.Generic)
                    objBackupProcessor = Nothing
                End If

                ' The method is set to Disabled, not to the NotArchiveHistoricalData value that
                ' the Manage text names, and the change is persisted through the collection's
                ' SaveDataFile.
                objDataFile.ArchiveHistoricalDataMethod.value = Data.Workspace.ArchiveHistoricalDataMethodEnum.Disabled
                objDataFiles.SaveDataFile(objDataFile)

                bolRetest = False
                bolEdit = False
                bolEdited = True
                bolCheckResult = True
            End If
        Loop While bolRetest = True
        Return bolCheckResult
    End Function
#End Region

#Region "Partial Get Data"
    ''' <summary>
    ''' Same pattern as the archive check, but it applies to files using partial get data and the
    ''' UsePartialGetData licence flag, and its edit button is captioned OK in Check mode. It takes
    ''' bolBackedUp but never backs up or changes it, so the edit below disables without a backup.
    ''' </summary>
    Private Shared Function InternalCheckDataFilePartialGetData(ByVal objDataFiles As Data.Workspace.DataFiles, _
                                                                 ByVal objDataFile As Data.Workspace.DataFile, _
                                                                 ByVal intActionEnum As GenericActionEnum, _
                                                                 ByVal bolSilent As Boolean, _
                                                                 ByRef bolEdited As Boolean, _
                                                                 ByRef bolBackedUp As Boolean) As Boolean
        ' Errors are skipped statement by statement, as in the archive check.
        On Error Resume Next
        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
        Dim objLicensing As Data.Configuration.Licensing = objActiveAppSpace.Licensing

        Dim strErrorPrefix As String
        Dim strErrorSuffix As String
        Dim strEditActionText As String
        Dim strEditButtonCaption As String
        Dim strCancelButtonCaption As String
        Select Case intActionEnum
            Case GenericActionEnum.Check
                strEditButtonCaption = "OK"
                strCancelButtonCaption = "Cancel"
                strErrorPrefix = "The '" & objDataFile.DataFileName & "' data file is currently using the Partial Get Data feature."
                strErrorSuffix = ""
                strEditActionText = "Otherwise, click " & strEditButtonCaption & " to disable the partial get data feature for this data file."
            Case GenericActionEnum.Manage
                strEditButtonCaption = ""
                strCancelButtonCaption = "OK"
                strErrorPrefix = ""
                strErrorSuffix = ""
                strEditActionText = "Alternatively, click 'OK' to disable the Partial Get Data. You will then need to set the 'Archive Option' in the 'Options' tab to '" & New Data.Workspace.ArchiveHistoricalDataMethod(Data.Workspace.ArchiveHistoricalDataMethodEnum.NotArchiveHistoricalData).ToString & "'."
            Case Else
                strEditButtonCaption = ""
                strCancelButtonCaption = "Cancel"
                strErrorPrefix = ""
                strErrorSuffix = ""
                strEditActionText = ""
        End Select
        ' Silent once a previous file has been edited in this run. The silent branch then disables
        ' the file automatically.
        If bolEdited = True Then bolSilent = True

        Dim bolRetest As Boolean
        Dim bolEdit As Boolean
        Dim bolCheckResult As Boolean
        Do
            bolRetest = False
            bolEdit = False
            bolCheckResult = True

            ' Select Case True again: the first case matches partial get data files, and the
            ' trailing Case True passes every other file.
            Select Case True
                Case objDataFile.ArchiveHistoricalDataMethod.IsPartialGetData
                    If objLicensing.EffectiveLicensingOptions.UsePartialGetData = False Then
                        If bolSilent = False Then
                            PromptSubscribeOptionEx(SystemOptionSystemTypeEnum.UsePartialGetData, _
                                                    "use partial get data", _
                                                    strErrorPrefix, _
                                                    strErrorSuffix, _
                                                    strEditActionText, _
                                                    strEditButtonCaption, _
                                                    strCancelButtonCaption, _
                                                    "HelpID:License012", _
                                                    bolEdit, _
                                                    bolRetest)
                        Else
                            ' Silent handling mirrors the archive check: auto-disable only when an
                            ' earlier edit happened in this run, otherwise fail.
                            bolEdit = bolEdited
                            bolRetest = False
                        End If
                        bolCheckResult = False
                    End If
                Case True
                    bolRetest = False
                    bolEdit = False
                    bolCheckResult = True
            End Select

            If bolEdit = True Then
                ' Disabling partial get data uses the same ArchiveHistoricalDataMethod property
                ' and Disabled value as the archive check. Either edit therefore clears both
                ' features on that file.
                objDataFile.ArchiveHistoricalDataMethod.value = Data.Workspace.ArchiveHistoricalDataMethodEnum.Disabled
                objDataFiles.SaveDataFile(objDataFile)

                bolRetest = False
                bolEdit = False
                bolEdited = True
                bolCheckResult = True
            End If
        Loop While bolRetest = True
        Return bolCheckResult
    End Function
#End Region

#Region "Consolidate Different Data File Types"
    ''' <summary>
    ''' Checks every data file against the master file's type and restarts the whole scan after each
    ''' Manage edit, because the set of files may have changed. bolCheckResult is combined with And
    ''' and is not reset between passes. A False result ends the scan, and since bolEdited is False
    ''' on that path no restart follows.
    ''' </summary>
    Public Shared Function CheckConsolidateDifferentDataFileTypes(ByVal intActionEnum As GenericActionEnum, _
                                                                  ByVal bolSilent As Boolean) As Boolean
        On Error Resume Next
        Dim bolCheckResult As Boolean = True
        Dim bolEdited As Boolean = False

        Dim objDataFiles As Data.Workspace.DataFiles = Data.Workspace.ActiveWorkspace.Singleton().DataFiles
        Do
            ' Cleared before each scan, so the outer loop repeats only when the scan that just ran
            ' ended on an edit.
            bolEdited = False
            For Each objDataFile As Data.Workspace.DataFile In objDataFiles
                bolCheckResult = bolCheckResult And LicensingChecks.InternalCheckConsolidateDifferentDataFileType(objDataFiles, _
                                                                                                   objDataFile, _
                                                                                                   intActionEnum, _
                                                                                                   bolSilent, _
                                                                                                   bolEdited)
                If bolCheckResult = False Then
                    Exit For
                End If
                ' Leaves the For Each right after an edit so that the next outer pass starts again
                ' from the first file.
                If bolEdited = True Then
                    Exit For
                End If
            Next
        Loop While bolEdited = True

        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Single-file form used by callers that handle one file. The literal False for the ByRef edit
    ''' flag means the edit result is not reported back.
    ''' </summary>
    Public Shared Function CheckConsolidateDifferentDataFileType(ByVal objDataFiles As Data.Workspace.DataFiles, _
                    ByVal objDataFile As Data.Workspace.DataFile, _
                    ByVal intActionEnum As GenericActionEnum, _
                    ByVal bolSilent As Boolean) As Boolean
        Dim bolCheckResult As Boolean = InternalCheckConsolidateDifferentDataFileType(objDataFiles, _
                                                                                  objDataFile, _
                                                                                  intActionEnum, _
                                                                                  bolSilent, _
                                                                                  False)
        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Fails when the licence lacks UseDifferentDataFileTypes and the file's type differs from the
    ''' master file's type, with the two grouped types in the inner Select counted as one family.
    ''' Choosing Manage opens the data file manager and reports True so that the caller rescans.
    ''' </summary>
    Private Shared Function InternalCheckConsolidateDifferentDataFileType(ByVal objDataFiles As Data.Workspace.DataFiles, _
                                                        ByVal objDataFile As Data.Workspace.DataFile, _
                                                        ByVal intActionEnum As GenericActionEnum, _
                                                        ByVal bolSilent As Boolean, _
                                                        ByRef bolEdited As Boolean) As Boolean
        On Error Resume Next
        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
        Dim objLicensing As Data.Configuration.Licensing = objActiveAppSpace.Licensing

        Dim strErrorPrefix As String
        Dim strErrorSuffix As String
        Dim strEditButtonCaption As String
        ' Only Check offers a Manage button and the sentence that explains it. Manage and other
        ' actions show the bare message.
        Select Case intActionEnum
            Case GenericActionEnum.Check
                strEditButtonCaption = "Manage"
                strErrorPrefix = ""
                strErrorSuffix = "Otherwise, click " & strEditButtonCaption & " to disable some data files."
            Case GenericActionEnum.Manage
                strEditButtonCaption = ""
                strErrorPrefix = ""
                strErrorSuffix = ""
            Case Else
                strEditButtonCaption = ""
                strErrorPrefix = ""
                strErrorSuffix = ""
        End Select
        ' A file reached after an edit is checked without prompting. In the silent branch below an
        ' edit is never carried over, so a mismatch simply fails.
        If bolEdited = True Then bolSilent = True
        Dim bolCheckEdit As Boolean
        Dim bolCheckResult As Boolean
        Dim objMasterDataFile As Data.Workspace.DataFile
        Dim objDataFileType As Data.Configuration.DataFileType
        Do
            ' The reference type is worked out on each pass: the master data file, else the first
            ' file by order, else the file being checked. With no other file to compare against, a
            ' file is compared with itself and passes.
            objMasterDataFile = objDataFiles.MasterDataFile
            If objMasterDataFile Is Nothing Then
                objMasterDataFile = objDataFiles.ItemByOrder(1)
            End If

            If objMasterDataFile IsNot Nothing Then
                objDataFileType = objMasterDataFile.DataFileType
            Else
                objDataFileType = objDataFile.DataFileType
            End If

            ' bolEdited is the ByRef flag going back to the caller. It is cleared here and set
            ' again only by a Manage choice in this pass.
            bolCheckEdit = False
            bolEdited = False
            bolCheckResult = True

            ' Files are compared only when the licence lacks UseDifferentDataFileTypes. With that
            ' option licensed, every combination passes.
            If objLicensing.EffectiveLicensingOptions.UseDifferentDataFileTypes = False Then
                ' When the reference type is one of the two grouped types, the checked file passes
                ' if it is either of them. For example, a reference of the second grouped type
                ' with a file of the first grouped type passes. For any other reference type, the
                ' file's type must match it exactly.
                Select Case objDataFileType.DataFileTypeID
                    Case Data.Configuration.DataFileTypeEnum.MYOBAO, _
                        Data.Configuration.DataFileTypeEnum.MYOBAORemote

                        Select Case objDataFile.DataFileType.DataFileTypeID
                            Case Data.Configuration.DataFileTypeEnum.MYOBAO, _
                                Data.Configuration.DataFileTypeEnum.MYOBAORemote
                                bolCheckResult = True
                            Case Else
                                bolCheckResult = False
                        End Select
                    Case Else
                        bolCheckResult = (objDataFileType.DataFileTypeID = objDataFile.DataFileType.DataFileTypeID)
                End Select
                If bolCheckResult = False Then
                    If bolSilent = False Then
                        ' The prompt's ByRef edit flag is bound to bolEdited and its retest flag
                        ' to bolCheckEdit. The sentence about Manage is passed as the edit-action
                        ' text, so it appears after the subscribe/contact sentence.
                        PromptSubscribeOptionEx(SystemOptionSystemTypeEnum.UseDifferentDataFileTypes, _
                                                "consolidate data files from different accounting products", _
                                                strErrorPrefix, "", _
                                                strErrorSuffix, _
                                                strEditButtonCaption, _
                                                "Cancel", _
                                                "HelpID:License027", _
                                                bolEdited, _
                                                bolCheckEdit)
                        bolCheckResult = False
                    Else
                        ' In silent mode a mismatch fails with no edit and no retest, so the loop
                        ' ends.
                        bolEdited = False
                        bolCheckEdit = False
                        bolCheckResult = False
                    End If
                Else
                    bolEdited = False
                    bolCheckEdit = False
                    bolCheckResult = True
                End If
            Else
                bolEdited = False
                bolCheckEdit = False
                bolCheckResult = True
            End If

            ' After Manage the manager's own return value is overwritten. The check reports True
            ' and leaves the loop, and the caller's outer loop then rescans with the new file set.
            If bolEdited = True Then
                bolCheckResult = Dialogs.ShowManageDataFiles(False)

                bolCheckEdit = False
                bolEdited = True
                bolCheckResult = True
            End If
        Loop While bolCheckEdit = True
        Return bolCheckResult
    End Function
#End Region

#Region "Data File Type"
    ''' <summary>
    ''' Checks that each data file's type is among the licensed data file types, and stops at the
    ''' first one that is not.
    ''' </summary>
    Public Shared Function CheckDataFileTypes(ByVal intActionEnum As GenericActionEnum, _
                                              ByVal bolSilent As Boolean) As Boolean
        Dim bolCheckResult As Boolean = True
        ' InternalCheckDataFileType takes bolEdited ByVal, so this flag stays False here and the
        ' Do loop makes a single pass.
        Dim bolEdited As Boolean = False

        Dim objDataFiles As Data.Workspace.DataFiles = Data.Workspace.ActiveWorkspace.Singleton().DataFiles
        Do
            For Each objDataFile As Data.Workspace.DataFile In objDataFiles
                ' Only the file's DataFileType is passed. Two files of the same type are checked
                ' and may be prompted for separately.
                bolCheckResult = bolCheckResult And InternalCheckDataFileType(objDataFile.DataFileType, _
                                                                                intActionEnum, _
                                                                                bolSilent, _
                                                                                bolEdited)
                If bolCheckResult = False Then
                    Exit For
                End If
                If bolEdited = True Then
                    Exit For
                End If
            Next
        Loop While bolEdited = True
        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Checks one data file type without a file list, for example before a file of that type is
    ''' added.
    ''' </summary>
    Public Shared Function CheckDataFileType(ByVal objDataFileType As Data.Configuration.DataFileType, _
                                                     ByVal intActionEnum As GenericActionEnum, _
                                                     ByVal bolSilent As Boolean) As Boolean
        Dim bolCheckResult As Boolean = InternalCheckDataFileType(objDataFileType, _
                                                                  intActionEnum, _
                                                                  bolSilent, _
                                                                  False)
        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Fails when the type is not in EffectiveLicensedDataFileTypes. Manage opens the data file
    ''' manager and reports True. Entering a licence key repeats the test against the newly read
    ''' licensed types.
    ''' </summary>
    Private Shared Function InternalCheckDataFileType(ByVal objDataFileType As Data.Configuration.DataFileType, _
                                                      ByVal intActionEnum As GenericActionEnum, _
                                                      ByVal bolSilent As Boolean, _
                                                      ByVal bolEdited As Boolean) As Boolean
        ' Errors are skipped statement by statement, as in the other per-file checks.
        On Error Resume Next
        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
        Dim objLicensing As Data.Configuration.Licensing = objActiveAppSpace.Licensing

        Dim strErrorPrefix As String
        Dim strErrorSuffix As String
        Dim strEditButtonCaption As String
        Select Case intActionEnum
            Case GenericActionEnum.Check
                strEditButtonCaption = "Manage"
                strErrorPrefix = ""
                strErrorSuffix = "Otherwise, click " & strEditButtonCaption & " to disable some data files."
            Case GenericActionEnum.Manage
                strEditButtonCaption = ""
                strErrorPrefix = ""
                strErrorSuffix = ""
            Case Else
                strEditButtonCaption = ""
                strErrorPrefix = ""
                strErrorSuffix = ""
        End Select

        Dim bolRetest As Boolean
        Dim bolEdit As Boolean
        Dim bolCheckResult As Boolean
        Do
            ' The licensed type list is read again on every pass, so a key entered through the
            ' prompt can make the type pass on the retest.
            If objLicensing.EffectiveLicensedDataFileTypes.Exists(objDataFileType) = False Then
                If bolSilent = False Then
                    ' Uses the dedicated data-file-type prompt, which finds the next edition by
                    ' data file type rather than by system option.
                    PromptSubscribeDataFileType(objDataFileType, _
                                                strErrorPrefix, _
                                                strErrorSuffix, _
                                                strEditButtonCaption, _
                                                "Cancel", _
                                                bolEdit, _
                                                bolRetest)
                Else
                    ' With the literal False that both callers pass, a silent check always fails
                    ' here without editing.
                    bolEdit = bolEdited
                    bolRetest = False
                End If
                bolCheckResult = False
            Else
                bolEdit = False
                bolRetest = False
                bolCheckResult = True
            End If

            If bolEdit = True Then
                ' The manager's return value is replaced by True below, and the loop ends without
                ' re-testing this type.
                bolCheckResult = Dialogs.ShowManageDataFiles(False)

                bolRetest = False
                bolEdit = False
                bolEdited = True
                bolCheckResult = True
            End If
        Loop While bolRetest = True
        Return bolCheckResult
    End Function
#End Region

#Region "Workspaces Count"
    ''' <summary>
    ''' Same counting rule as CheckDataFilesCount, applied to the workspaces configured in the
    ''' application space. Example with 2 licensed and 2 configured: Check passes, and any other
    ''' action tests 3 &gt; 2 and prompts.
    ''' </summary>
    Public Shared Function CheckWorkspacesCount(ByVal intAction As GenericActionEnum, _
                                                ByVal bolSilent As Boolean) As Boolean
        On Error Resume Next

        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
        Dim objLicensing As Data.Configuration.Licensing = objActiveAppSpace.Licensing
        Dim objWorkspaces As Data.Configuration.Workspaces = objActiveAppSpace.Workspaces

        Dim intTestingCount As Integer
        ' Not initialised explicitly. An Integer local starts at 0 in VB, so it is 0 for Check and
        ' 1 for other actions.
        Dim intAdjustingCount As Integer

        Dim strEditButtonCaption As String
        Dim strCancelButtonCaption As String
        Dim strErrorSuffix As String
        If intAction = GenericActionEnum.Check Then
            strEditButtonCaption = "Manage"
            strCancelButtonCaption = "Cancel"
            strErrorSuffix = " or click Manage to remove the additional workspaces"
        Else
            strEditButtonCaption = ""
            strCancelButtonCaption = "Cancel"
            strErrorSuffix = ""
            intAdjustingCount = intAdjustingCount + 1
        End If

        Dim bolRetest As Boolean
        Dim bolEdit As Boolean
        Dim bolCheckResult As Boolean
        Do
            ' Both values are read again on every pass, so removing workspaces through Manage or
            ' entering a licence key can let the retest pass.
            Dim intLicensedCount As Integer = objLicensing.EffectiveLicensingOptions.WorkspaceCount
            Dim intNewCount As Integer = objWorkspaces.Count
            intTestingCount = intAdjustingCount + intNewCount
            If intTestingCount > intLicensedCount Then
                If bolSilent = False Then
                    ' As with data files, the dialog shows the real workspace count, not the count
                    ' adjusted for the one about to be added.
                    PromptSubscribeOption_Count(SystemOptionSystemTypeEnum.WorkspacesCount, _
                                                "Workspaces", _
                                                "", _
                                                strErrorSuffix, _
                                                intNewCount, _
                                                intLicensedCount, _
                                                strEditButtonCaption, _
                                                strCancelButtonCaption, _
                                                "HelpID:License026", _
                                                bolEdit, _
                                                bolRetest)
                    If bolEdit = True Then
                        ' Opens the workspace manager restricted to managing workspaces, then
                        ' forces another pass that recounts.
                        Dialogs.ShowManageWorkspaces(objWorkspaces, ManageWorkspaceModeEnum.ManageWorkspaceOnly)
                        bolRetest = True
                    End If
                End If
                bolCheckResult = False
            Else
                bolCheckResult = True
                bolRetest = False
            End If
        Loop While bolRetest = True
        Return bolCheckResult
    End Function
#End Region

#Region "Data Warehouse"
    ''' <summary>
    ''' Maps the warehouse type to its licence flag, system option and help ID, and fails when that
    ''' flag is off. Types not listed always pass. The loop variable is the prompt's retest flag, so
    ''' the test repeats only after a licence key is entered.
    ''' </summary>
    Public Shared Function CheckDataWarehousesType(ByVal objDataWarehouseType As Data.Workspace.DataWarehouseType, _
                                                   ByVal bolSilent As Boolean) As Boolean
        On Error Resume Next
        Dim objLicensing As Data.Configuration.Licensing = Data.Configuration.ActiveAppSpace.Singleton().Licensing

        Dim bolCheckResult As Boolean
        Dim intLicensedOptions As Data.Configuration.SystemOptionSystemTypeEnum
        Dim strHelpID As String

        Dim bolEdit As Boolean
        Do
            ' Each case fills all three values together. The option and help ID are used only by
            ' the prompt below.
            Select Case objDataWarehouseType.value
                Case Data.Workspace.DataWarehouseTypeEnum.Access2003
                    intLicensedOptions = SystemOptionSystemTypeEnum.AccessDataWarehouseFilesAccess2003
                    bolCheckResult = objLicensing.EffectiveLicensingOptions.UseDataWarehousesAccess2003
                    strHelpID = "HelpID:License021"
                Case Data.Workspace.DataWarehouseTypeEnum.Access2007
                    intLicensedOptions = SystemOptionSystemTypeEnum.AccessDataWarehouseFilesAccess2007
                    bolCheckResult = objLicensing.EffectiveLicensingOptions.UseDataWarehousesAccess2007
                    strHelpID = "HelpID:License021"
                ' The three grouped types share a single system option, licence flag and help ID.
                Case Data.Workspace.DataWarehouseTypeEnum.MSSQL, _
                    Data.Workspace.DataWarehouseTypeEnum.MSSQL_LocalDB, _
                    Data.Workspace.DataWarehouseTypeEnum.MSSQL_SQLEXPRESS
                    intLicensedOptions = SystemOptionSystemTypeEnum.SQLServerDataWarehouses
                    bolCheckResult = objLicensing.EffectiveLicensingOptions.UseDataWarehousesSQLServer
                    strHelpID = "HelpID:License022"
                Case Data.Workspace.DataWarehouseTypeEnum.MySQL
                    intLicensedOptions = SystemOptionSystemTypeEnum.MySQLDataWarehouses
                    bolCheckResult = objLicensing.EffectiveLicensingOptions.UseDataWarehousesMySQL
                    strHelpID = "HelpID:License023"
                Case Else
                    ' Unlisted types pass, so intLicensedOptions is not needed for them.
                    strHelpID = ""
                    bolCheckResult = True
            End Select

            If bolCheckResult = False Then
                If bolSilent = False Then
                    ' PromptSubscribeOption's ByRef retest parameter is bound to bolEdit here.
                    ' Continue is the cancel caption, and choosing it ends the loop with a failing
                    ' result.
                    PromptSubscribeOption(intLicensedOptions, _
                                          "use " & objDataWarehouseType.ToString() & " data warehouses", _
                                          "Continue", _
                                          strHelpID, _
                                          bolEdit)
                    bolCheckResult = False
                Else
                    bolCheckResult = False
                    bolEdit = False
                End If
            Else
                bolCheckResult = True
                bolEdit = False
            End If
        Loop While bolEdit = True
        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Counts the user-defined warehouses that are both enabled and licensed, adds one for any
    ''' action other than Check, and compares the total with the licensed warehouse count. A failing
    ''' pass is also reported through objEvents when a handler object is supplied. Any exception
    ''' makes the check fail.
    ''' </summary>
    Public Shared Function CheckDataWarehouseCount(ByVal intAction As GenericActionEnum, _
                                                   ByVal objDataWarehouses As Data.Workspace.DataWarehouses, _
                                                   ByVal objEvents As Core.ScrollingProgressEvents, _
                                                   ByVal bolSilent As Boolean) As Boolean
        Dim bolCheckResult As Boolean
        Try
            Dim strEditButtonCaption As String
            Dim strErrorSuffix As String
            Dim intAdjustingNewDataWarehousesCount As Integer
            Select Case intAction
                Case GenericActionEnum.Check
                    strEditButtonCaption = "Manage"
                    strErrorSuffix = " or manage the number of data warehouses configured"
                    ' Check tests the warehouses as they are. Other actions reserve room for the
                    ' one about to be added.
                    intAdjustingNewDataWarehousesCount = 0
                Case Else
                    strEditButtonCaption = ""
                    strErrorSuffix = ""
                    intAdjustingNewDataWarehousesCount = 1
            End Select

            Dim bolRetest As Boolean
            Dim bolEdit As Boolean
            Do
                ' The licence is read again on every pass, so a key entered in the prompt takes
                ' effect on the retest.
                Dim intLicensedCount As Integer = Data.Configuration.ActiveAppSpace.Singleton().Licensing.EffectiveLicensingOptions.DataWarehouseCount

                Dim intEnabledLicensed As Integer = 0
                ' Only UserDefinedEnumerable is counted, and only entries that are both enabled
                ' and licensed. For example, three user-defined warehouses of which one is
                ' disabled count as 2.
                For Each objDataWarehouse As Data.Workspace.DataWarehouse In objDataWarehouses.UserDefinedEnumerable()
                    If objDataWarehouse.Enabled = True And _
                       objDataWarehouse.Licensed = True Then
                        intEnabledLicensed += 1
                    End If
                Next

                ' Example with 2 licensed and 2 counted: Check tests 2 > 2, which is false, so it
                ' passes. Any other action tests 3 > 2 and fails.
                If intEnabledLicensed + intAdjustingNewDataWarehousesCount > intLicensedCount Then
                    If bolSilent = False Then
                        PromptSubscribeOption_Count(SystemOptionSystemTypeEnum.DataWarehouseCount, _
                                                    "data warehouse(s)", _
                                                    "", _
                                                    strErrorSuffix, _
                                                    intEnabledLicensed, intLicensedCount, _
                                                    strEditButtonCaption, "Cancel", _
                                                    "HelpID:DataWarehouse003", _
                                                    bolEdit, bolRetest)
                        ' Manage opens the warehouse manager and forces a recount. The True
                        ' assigned here is overwritten by the False below, so the result depends
                        ' only on that recount.
                        If bolEdit = True Then
                            Dialogs.ShowManageDataWarehouses()
                            bolCheckResult = True
                            bolRetest = True
                        End If
                    End If
                    ' The progress message is sent on every failing pass, including silent calls
                    ' and passes that go on to retest, and it always shows the
                    ' enabled-and-licensed count.
                    If objEvents Is Nothing = False Then
                        Dim strMessage As String = "The number of data warehouses configured (" & intEnabledLicensed & ") exceeds the maximum number of data warehouse licensed(" & intLicensedCount & ")."
                        objEvents.AddProgressTextEvent.FireEvent(strMessage)
                    End If

                    bolCheckResult = False
                Else
                    bolCheckResult = True
                    bolRetest = False
                End If
            Loop While bolRetest = True
        Catch ex As Exception
            ' Any exception ends the check with a failing result.
            bolCheckResult = False
        End Try
        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Passes when the licence includes Advanced Data Warehouse Management. Otherwise it explains
    ''' what the feature would allow for the requested action. Only the GetData action offers a Move
    ''' choice, which moves the warehouses to the system folder and counts as a pass.
    ''' </summary>
    Public Shared Function CheckAdvancedDataWarehouseManagement(ByVal intAction As AdvancedDataWarehouseManagementActionEnum, _
                                                                ByVal bolSilent As Boolean) As Boolean
        On Error Resume Next
        Dim bolCheckResult As Boolean

        Dim strErrorPrefix As String
        Dim strErrorSuffix As String
        Dim strEditButtonCaption As String
        Dim bolEdit As Boolean
        Dim bolRetest As Boolean
        Do
            ' The licence is fetched inside the loop, so a key entered through the prompt is seen
            ' on the next pass.
            Dim objLicensing As Data.Configuration.Licensing = Data.Configuration.ActiveAppSpace.Singleton().Licensing

            bolCheckResult = objLicensing.EffectiveLicensingOptions.UseAdvancedDataWarehouseManagement
            If bolCheckResult = False Then
                ' Chooses the explanation and the edit caption for the action. Only GetData gets
                ' an edit button and the sentence describing it.
                Select Case intAction
                    Case AdvancedDataWarehouseManagementActionEnum.BrowseDataWarehouse
                        strErrorPrefix = "Advanced Data Warehouse Management allows you to browse for a specific location for your data warehouse."
                        strErrorSuffix = ""
                        strEditButtonCaption = ""
                    Case AdvancedDataWarehouseManagementActionEnum.EnableDataWarehouse
                        strErrorPrefix = "Advanced Data Warehouse Management allows you to enable or disable data warehouses."
                        strErrorSuffix = ""
                        strEditButtonCaption = ""
                    Case AdvancedDataWarehouseManagementActionEnum.GetData
                        strErrorPrefix = "Advanced Data Warehouse Management allows you to run a get data while your data warehouses are placed in a speficic location."
                        strErrorSuffix = Environment.NewLine & Environment.NewLine & "Alternatively, click 'Move' to move the data warehouses to the system folder and continue the get data."
                        strEditButtonCaption = "Move"
                    Case Else
                        strErrorPrefix = ""
                        strErrorSuffix = ""
                        strEditButtonCaption = ""
                End Select
                If bolSilent = False Then
                    ' The prefix is left empty and the explanation is passed as the suffix, so it
                    ' appears after the "not licensed" sentence. The Move sentence is passed as
                    ' the edit-action text and comes last.
                    PromptSubscribeOptionEx(SystemOptionSystemTypeEnum.AdvancedDataWarehouseManagement, _
                                            "use Advanced Data Warehouse Management", _
                                            "", _
                                            strErrorPrefix, _
                                            strErrorSuffix, _
                                            strEditButtonCaption, _
                                            "Cancel", _
                                            "HelpID:License006", _
                                            bolEdit, bolRetest)
                    ' Move relocates the warehouses and ends the loop with a pass. Enter License
                    ' Key leaves bolRetest True and repeats the test. Cancel ends the loop with a
                    ' failure.
                    If bolEdit = True Then
                        Dim objDataWarehouses As Data.Workspace.DataWarehouses = Data.Workspace.ActiveWorkspace.Singleton().DataWarehouses
                        objDataWarehouses.MoveToSystemFolder()

                        bolRetest = False
                        bolCheckResult = True
                    Else
                        bolCheckResult = False
                    End If
                Else
                    bolCheckResult = False
                    bolRetest = False
                End If
            Else
                bolCheckResult = True
                bolRetest = False
            End If
        Loop While bolRetest = True
        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Always shows the table-limit dialog; there is no silent mode. The caller supplies the found
    ''' and licensed counts. The return value is the retest flag: True after Edit, once the
    ''' warehouse editor has closed, or after a licence key is entered, and False after Cancel, so
    ''' the caller knows whether to count again.
    ''' </summary>
    Public Shared Function ShowDataWarehouse_TooManyTablesSelectedMessage(ByVal objDataWarehouses As Data.Workspace.DataWarehouses, _
                                                                          ByVal objDataWarehouse As Data.Workspace.DataWarehouse, _
                                                                          ByVal intFoundCount As Integer, _
                                                                          ByVal intLicensedCount As Integer, _
                                                                          ByVal bolAllowEdit As Boolean) As Boolean
        On Error Resume Next
        Dim strEditButtonCaption As String
        Dim strErrorSuffix As String
        ' The Edit button and its sentence appear only when the caller allows editing.
        If bolAllowEdit = True Then
            strEditButtonCaption = "Edit"
            strErrorSuffix = " or edit the data warehouse to limit the number of tables"
        Else
            strEditButtonCaption = ""
            strErrorSuffix = ""
        End If

        Dim bolRetest As Boolean
        Dim bolEdit As Boolean
        ' The sentence naming the warehouse and its selected count is passed as the suffix. The
        ' edit sentence joins the subscribe/contact sentence.
        PromptSubscribeOption_Count(SystemOptionSystemTypeEnum.DataWarehouseTablesCount, _
                                    "Tables", _
                                    "The '" & objDataWarehouse.Name & "' data warehouse currently has " & intFoundCount & " selected.", _
                                    strErrorSuffix, _
                                    intFoundCount, _
                                    intLicensedCount, _
                                    strEditButtonCaption, "Cancel", _
                                    "HelpID:DataWarehouse004", _
                                    bolEdit, bolRetest)
        If bolEdit = True Then
            Dialogs.ShowEditDataWarehouse(objDataWarehouses, objDataWarehouse)
            bolRetest = True
        End If
        Return bolRetest
    End Function
#End Region

#Region "Get Data"
    ''' <summary>
    ''' Passes straight through the UseGetDataConversionAlgorithm licence flag. The prompt explains
    ''' the feature as its suffix and offers no edit choice, so only entering a licence key repeats
    ''' the test.
    ''' </summary>
    Public Shared Function CheckGetDataConversionAlgorithm(ByVal bolSilent As Boolean) As Boolean
        On Error Resume Next
        Dim objLicensing As Data.Configuration.Licensing = Data.Configuration.ActiveAppSpace.Singleton().Licensing

        Dim bolRetest As Boolean
        Dim bolCheckResult As Boolean
        Do
            ' Read again on every pass, so a key entered in the prompt can make the retest pass.
            bolCheckResult = objLicensing.EffectiveLicensingOptions.UseGetDataConversionAlgorithm
            If bolCheckResult = False Then
                If bolSilent = False Then
                    PromptSubscribeOptionEx(SystemOptionSystemTypeEnum.GetDataConversionAlgorithm, _
                                            "use the Get Data Conversion Algorithm", _
                                            "", _
                                            "The Get Data Conversion Algorithm allows you to convert MYOB AccountRight Live data to the MYOB Classic table format.", _
                                            "", _
                                            "", _
                                            "Cancel", _
                                            "HelpID:License018", _
                                            False, _
                                            bolRetest)
                    bolCheckResult = False
                Else
                    bolCheckResult = False
                    bolRetest = False
                End If
            Else
                bolCheckResult = True
                bolRetest = False
            End If
        Loop While bolRetest = True
        Return bolCheckResult
    End Function
#End Region

#Region "Versions"
    ''' <summary>
    ''' Returns the version's own IsLicensed value, and False when no version is given. For enhanced
    ''' simple versioning the prompt is based on a system option; any other version type is prompted
    ''' by its profile code.
    ''' </summary>
    Public Shared Function CheckVersion(ByVal objVersion As Data.Workspace.Version, _
                                        ByVal bolSilent As Boolean) As Boolean
        Dim objLicensing As Data.Configuration.Licensing = Data.Configuration.ActiveAppSpace.Singleton().Licensing

        Dim bolCheckResult As Boolean
        Dim bolRetest As Boolean
        Do
            If objVersion Is Nothing = False Then
                bolCheckResult = objVersion.IsLicensed
                If bolCheckResult = False Then
                    If bolSilent = False Then
                        ' The version type decides which prompt is shown, and so how the next
                        ' edition is found: by system option or by the version's profile.
                        If objVersion.VersionType.value = Data.Workspace.VersionTypeEnum.VersioningSimpleEnhanced Then
                            PromptSubscribeOption(SystemOptionSystemTypeEnum.CLVersioning, _
                                                  "use the '" & objVersion.VersionName & "' version", _
                                                  "Continue", _
                                                  "HelpID:License016", _
                                                  bolRetest)
                        Else
                            PromptSubscribeProfile(objVersion, _
                                                   "use the '" & objVersion.VersionName & "' version", _
                                                   "Continue", _
                                                   "HelpID:License016", _
                                                   bolRetest)
                        End If
                        ' bolRetest is cleared after either prompt, so the loop makes one pass. A
                        ' licence key entered in the prompt only counts on the caller's next
                        ' check.
                        bolCheckResult = False
                        bolRetest = False
                    Else
                        bolCheckResult = False
                        bolRetest = False
                    End If
                Else
                    bolCheckResult = True
                    bolRetest = False
                End If
            Else
                ' A missing version fails without any prompt, even when the call is not silent.
                bolCheckResult = False
                bolRetest = False
            End If
        Loop While bolRetest = True
        Return bolCheckResult
    End Function

    ''' <summary>
    ''' Applies only when the licence enables budget link functions; otherwise it returns True with
    ''' no limit. It compares the enabled budgetable versions, plus one for version control, with
    ''' the licensed budget version count.
    ''' </summary>
    Public Shared Function CheckBudgetVersionCount(ByVal intAction As BudgetCountActionEnum, _
                                                   ByVal bolSilent As Boolean) As Boolean
        On Error Resume Next
        Dim objLicensing As Data.Configuration.Licensing = Data.Configuration.ActiveAppSpace.Singleton().Licensing

        If objLicensing.EffectiveLicensingOptions.UseBudgetLinkFunctions = True Then
            Dim bolRetest As Boolean
            Dim bolCheckResult As Boolean

            Do
                Dim intLicensedCount As Integer = objLicensing.EffectiveLicensingOptions.BudgetVersionCount
                Dim intEnabledCount As Integer = Data.Workspace.ActiveWorkspace.Singleton().Versions.BudgetableEnabledCount
                Dim intCount As Integer = intEnabledCount

                ' GetData counts the versions as they are. VersionControl adds one for the version
                ' being enabled. For example, with 2 licensed and 2 enabled, GetData passes while
                ' VersionControl tests 3 > 2 and prompts.
                Select Case intAction
                    Case BudgetCountActionEnum.GetData

                    Case BudgetCountActionEnum.VersionControl
                        intCount = intCount + 1
                End Select

                If intCount > intLicensedCount Then
                    If bolSilent = False Then
                        ' The dialog shows the enabled count rather than the adjusted count. The
                        ' literal False for the ByRef edit flag discards it, and with no edit
                        ' caption no edit choice is offered.
                        PromptSubscribeOption_Count(SystemOptionSystemTypeEnum.BudgetVersionCount, _
                                                    "Budget Versions", _
                                                    "", _
                                                    "", _
                                                    intEnabledCount, _
                                                    intLicensedCount, _
                                                    "", _
                                                    "Cancel", _
                                                    "HelpID:License005", _
                                                    False, _
                                                    bolRetest)
                        bolCheckResult = False
                    Else
                        bolCheckResult = False
                        bolRetest = False
                    End If
                Else
                    bolCheckResult = True
                    bolRetest = False
                End If
            Loop While bolRetest = True
            Return bolCheckResult
        Else
            Return True
        End If
    End Function

#End Region

#Region "Support"
    ''' <summary>
    ''' Builds and shows the "limit reached" dialog for count-based limits. It reports the choice
    ''' back through two flags: bolRetest is True after Enter License Key or the edit button, and
    ''' bolEdit is True only after the edit button. Subscribe/Contact and Help open a browser and
    ''' show the dialog again, and Cancel clears both flags.
    ''' </summary>
    Private Shared Sub PromptSubscribeOption_Count(ByVal intLicensedOption As Data.Configuration.SystemOptionSystemTypeEnum, _
                                            ByVal strFeature As String, _
                                            ByVal strSuffixText As String, _
                                            ByVal strEditText As String, _
                                            ByVal intCount As Integer, _
                                            ByVal intAllowedCount As Integer, _
                                            ByVal strEditButtonCaption As String, _
                                            ByVal strCancelButtonCaption As String, _
                                            ByVal strHelpID As String, _
                                            ByRef bolEdit As Boolean, _
                                            ByRef bolRetest As Boolean)
        ' Set before On Error Resume Next, so a failed edition lookup leaves an empty name, and
        ' the dialog then falls back to the Contact wording.
        Dim strNextEdition As String = ""
        ' Errors are skipped statement by statement. A failed lookup leaves its variable unset or
        ' empty, and the dialog is still built from whatever was read.
        On Error Resume Next
        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
        Dim objInitialisationOptions As Data.Configuration.InitialisationOptions = objActiveAppSpace.InitialisationOptions
        Dim objLicensing As Data.Configuration.Licensing = objActiveAppSpace.Licensing

        Dim objCurrentEdition As Data.Configuration.SystemEdition = objLicensing.GetPrimaryActiveEdition()

        Dim strProductName As String = objInitialisationOptions.ProductName
        Dim strProductCompany As String = objInitialisationOptions.ProductCompanyName
        ' Formatted with the "0" pattern, which gives a plain number with no grouping separators
        ' or decimals.
        Dim strSerialInput As String = objActiveAppSpace.RegistrationInfos.CurrentSerialNumber.ToString("0")
        Dim strCurrentEdition As String
        ' Falls back to the product name when no primary active edition is found.
        If objCurrentEdition Is Nothing = False Then
            strCurrentEdition = objCurrentEdition.EditionName
        Else
            strCurrentEdition = strProductName
        End If

        ' The next edition is the one that offers this option. The subscribe URL is requested even
        ' when no next edition was found, and then the Contact branch below is taken.
        Dim objNextEdition As Data.Configuration.SystemEdition = objLicensing.GetNextEditionByOption(intLicensedOption, True)
        Dim strSubscribeURL As String
        strSubscribeURL = objLicensing.GetSubscribeURL(objNextEdition)

        Dim strProductContactURL As String = objInitialisationOptions.ProductContactWebsite
        Dim strProductHelpURL As String = objInitialisationOptions.ProductHelpWebsite

        If objNextEdition Is Nothing = False Then
            strNextEdition = objNextEdition.EditionName
        End If

        Dim objDialog As New CustomDialog
        objDialog.Title = strFeature & " limit reached"
        ' For example, a limit of 3 data files with 4 in use, and placeholders for the names,
        ' reads "<edition> (Serial Number: <n>) is only licensed to use 3 data files but you
        ' currently have 4."
        objDialog.DialogText = strCurrentEdition & " (Serial Number: " & strSerialInput & ")" & " is only licensed to use " & intAllowedCount.ToString("0") & " " & strFeature.ToLower & " but you currently have " & intCount.ToString("0") & "."
        If strSuffixText.Length > 0 Then
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine & strSuffixText
        End If
        Dim strURL As String
        ' Subscribe is offered only when both a next edition and its subscribe URL are known.
        ' Otherwise the button reads Contact and opens the product contact site.
        If strNextEdition.Length > 0 AndAlso strSubscribeURL.Length > 0 Then
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine _
                    & "To use additional " & strFeature.ToLower & ", subscribe to " & strNextEdition & strEditText & "."
            objDialog.Button1 = "Subscribe"
            strURL = strSubscribeURL
        Else
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine _
                    & "To use additional " & strFeature.ToLower & ", contact " & strProductCompany & strEditText & "."
            objDialog.Button1 = "Contact"
            strURL = strProductContactURL
        End If
        objDialog.Button2 = "Enter License Key"
        ' An empty edit or cancel caption counts as no button in the width calculation below.
        objDialog.Button3 = strEditButtonCaption
        objDialog.Button4 = strCancelButtonCaption
        If strProductHelpURL.Length > 0 Then
            objDialog.Button5 = "Help"
        End If
        ' Counts the captioned buttons to choose the width: five buttons give 675, anything else
        ' gives 600.
        Dim intCount2 As Integer = 0
        If objDialog.Button1.Length > 0 Then intCount2 = intCount2 + 1
        If objDialog.Button2.Length > 0 Then intCount2 = intCount2 + 1
        If objDialog.Button3.Length > 0 Then intCount2 = intCount2 + 1
        If objDialog.Button4.Length > 0 Then intCount2 = intCount2 + 1
        If objDialog.Button5.Length > 0 Then intCount2 = intCount2 + 1
        Select Case intCount2
            Case 4
                objDialog.DialogWidth = 600
            Case 5
                objDialog.DialogWidth = 675
            Case Else
                objDialog.DialogWidth = 600
        End Select
        ' Starts at 200 and grows by 75 for each extra paragraph. A suffix and an edit text
        ' together give 350.
        objDialog.DialogHeight = 200
        If strSuffixText.Length > 0 Then
            objDialog.DialogHeight = objDialog.DialogHeight + 75
        End If
        If strEditText.Length > 0 Then
            objDialog.DialogHeight = objDialog.DialogHeight + 75
        End If
        objDialog.ButtonWidth = 120
        objDialog.ShowInTaskbar = True

        Dim bolRepeat As Boolean
        ' Subscribe/Contact and Help reopen the dialog after opening the browser. The other
        ' choices leave the loop with the flags that tell the caller what to do next.
        Do
            objDialog.Show()
            Select Case objDialog.DialogResult
                Case CustomDialogResultEnum.button1 'subscribe
                    WebBrowserWrapper.OpenUrl(strURL)
                    bolRepeat = True
                    bolRetest = False
                    bolEdit = False
                Case CustomDialogResultEnum.button2 'enter license key
                    ' After the registration form closes, bolRetest tells the calling check to
                    ' read the licence again.
                    Dialogs.ShowAddRegistrationKeyForm()
                    bolRepeat = False
                    bolRetest = True
                    bolEdit = False
                Case CustomDialogResultEnum.button3 'edit
                    bolRepeat = False
                    bolRetest = True
                    bolEdit = True
                Case CustomDialogResultEnum.button4 'cancel
                    bolRepeat = False
                    bolRetest = False
                    bolEdit = False
                Case CustomDialogResultEnum.button5 'help
                    ' The help ID is appended directly to the product help URL to form the page
                    ' address.
                    WebBrowserWrapper.OpenUrl(strProductHelpURL & strHelpID)
                    bolRepeat = True
                    bolRetest = False
                    bolEdit = False
            End Select
        Loop While bolRepeat = True
    End Sub

    ''' <summary>
    ''' Shorthand for the extended prompt with no prefix, suffix, edit text or edit button. The
    ''' literal False for the ByRef edit flag is a temporary, so only bolRetest reaches the caller,
    ''' and it is True only after Enter License Key.
    ''' </summary>
    Private Shared Sub PromptSubscribeOption(ByVal intLicensedOption As Data.Configuration.SystemOptionSystemTypeEnum, _
                                             ByVal strFeature As String, _
                                             ByVal strCancelButtonCaption As String, _
                                             ByVal strHelpID As String, _
                                             ByRef bolRetest As Boolean)

        PromptSubscribeOptionEx(intLicensedOption, strFeature, "", "", "", "", strCancelButtonCaption, strHelpID, False, bolRetest)
    End Sub

    ''' <summary>
    ''' Builds the "Cannot ..." dialog for a missing licence option, orders the paragraphs and sizes
    ''' the dialog from the texts given, then loops until the user makes a final choice. The button
    ''' outcomes match PromptSubscribeOption_Count. The edit button appears only when a caption is
    ''' given, and choosing it sets both bolEdit and bolRetest.
    ''' </summary>
    Private Shared Sub PromptSubscribeOptionEx(ByVal intLicensedOption As Data.Configuration.SystemOptionSystemTypeEnum, _
                                               ByVal strFeature As String, _
                                               ByVal strPrefixText As String, _
                                               ByVal strSuffixText As String, _
                                               ByVal strEditActionText As String, _
                                               ByVal strEditButtonCaption As String, _
                                               ByVal strCancelButtonCaption As String, _
                                               ByVal strHelpID As String, _
                                               ByRef bolEdit As Boolean, _
                                               ByRef bolRetest As Boolean)
        ' Errors are skipped statement by statement, so a failed lookup still lets the dialog be
        ' shown with whatever text was gathered.
        On Error Resume Next
        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
        Dim objInitialisationOptions As Data.Configuration.InitialisationOptions = objActiveAppSpace.InitialisationOptions
        Dim objLicensing As Data.Configuration.Licensing = objActiveAppSpace.Licensing

        Dim objCurrentEdition As Data.Configuration.SystemEdition = objLicensing.GetPrimaryActiveEdition()

        Dim strProductName As String = objInitialisationOptions.ProductName
        Dim strProductCompany As String = objInitialisationOptions.ProductCompanyName
        ' The serial number here is read through the licensing object with a plain ToString, not
        ' the "0" format used in the count prompt.
        Dim strSerialInput As String = objLicensing.RegistrationInfos.CurrentSerialNumber.ToString()
        Dim strCurrentEdition As String
        If objCurrentEdition Is Nothing = False Then
            strCurrentEdition = objCurrentEdition.EditionName
        Else
            strCurrentEdition = strProductName
        End If

        ' The next edition is the one that offers the option. Without one, the name is empty and
        ' the Contact wording is used.
        Dim objNextEdition As Data.Configuration.SystemEdition = objLicensing.GetNextEditionByOption(intLicensedOption, True)
        Dim strNextEdition As String
        If objNextEdition Is Nothing = False Then
            strNextEdition = objNextEdition.EditionName
        Else
            strNextEdition = ""
        End If

        Dim strSubscribeURL As String
        strSubscribeURL = objLicensing.GetSubscribeURL(objNextEdition)

        Dim strProductContactURL As String = objInitialisationOptions.ProductContactWebsite
        Dim strProductHelpURL As String = objInitialisationOptions.ProductHelpWebsite

        Dim objDialog As New CustomDialog
        objDialog.Title = "Cannot " & strFeature
        ' Paragraph order: prefix, the "not licensed" sentence, suffix, the subscribe/contact
        ' sentence, then the edit-action text. Paragraphs are separated by blank lines.
        If strPrefixText.Length > 0 Then
            objDialog.DialogText = strPrefixText & Environment.NewLine & Environment.NewLine
        End If
        ' When no prefix is given, DialogText has not been set yet and this line starts it. VB's &
        ' operator treats a Nothing string as empty.
        objDialog.DialogText = objDialog.DialogText & strCurrentEdition & " (Serial Number: " & strSerialInput & ")" & " is not licensed to " & strFeature.ToLower & "."
        If strSuffixText.Length > 0 Then
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine & strSuffixText
        End If
        Dim strURL As String
        If strNextEdition.Length > 0 AndAlso strSubscribeURL.Length > 0 Then
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine _
                    & "To " & strFeature.ToLower & ", subscribe to " & strNextEdition & "."
            objDialog.Button1 = "Subscribe"
            strURL = strSubscribeURL
        Else
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine _
                    & "To " & strFeature.ToLower & ", contact " & strProductCompany & "."
            objDialog.Button1 = "Contact"
            strURL = strProductContactURL
        End If
        ' The edit-action text comes after the subscribe/contact sentence, so callers phrase it as
        ' "Otherwise, click ..." or "Alternatively, ...".
        If strEditActionText.Length > 0 Then
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine & strEditActionText
        End If
        objDialog.Button2 = "Enter License Key"
        objDialog.Button3 = strEditButtonCaption
        objDialog.Button4 = strCancelButtonCaption
        If strProductHelpURL.Length > 0 Then
            objDialog.Button5 = "Help"
        End If
        ' Same width rule as the count prompt: 675 for five captioned buttons, 600 otherwise.
        Dim intCount2 As Integer = 0
        If objDialog.Button1.Length > 0 Then intCount2 = intCount2 + 1
        If objDialog.Button2.Length > 0 Then intCount2 = intCount2 + 1
        If objDialog.Button3.Length > 0 Then intCount2 = intCount2 + 1
        If objDialog.Button4.Length > 0 Then intCount2 = intCount2 + 1
        If objDialog.Button5.Length > 0 Then intCount2 = intCount2 + 1
        Select Case intCount2
            Case 4
                objDialog.DialogWidth = 600
            Case 5
                objDialog.DialogWidth = 675
            Case Else
                objDialog.DialogWidth = 600
        End Select
        ' Starts at 200 and grows by 75 for each non-empty prefix, suffix and edit-action text. In
        ' Check mode the archive-history prompt has a prefix and an edit text, which gives 350.
        objDialog.DialogHeight = 200
        If strPrefixText.Length > 0 Then
            objDialog.DialogHeight = objDialog.DialogHeight + 75
        End If
        If strSuffixText.Length > 0 Then
            objDialog.DialogHeight = objDialog.DialogHeight + 75
        End If
        If strEditActionText.Length > 0 Then
            objDialog.DialogHeight = objDialog.DialogHeight + 75
        End If
        objDialog.ButtonWidth = 120
        objDialog.ShowInTaskbar = True

        Dim bolRepeat As Boolean
        ' Subscribe/Contact and Help reopen the dialog. Enter License Key, the edit button and
        ' Cancel end the loop.
        Do
            objDialog.Show()
            Select Case objDialog.DialogResult
                Case CustomDialogResultEnum.button1 'subscribe
                    WebBrowserWrapper.OpenUrl(strURL)
                    bolRepeat = True
                    bolRetest = False
                    bolEdit = False
                Case CustomDialogResultEnum.button2 'enter license key
                    Dialogs.ShowAddRegistrationKeyForm()
                    bolRepeat = False
                    bolRetest = True
                    bolEdit = False
                Case CustomDialogResultEnum.button3 'edit
                    bolRepeat = False
                    bolRetest = True
                    bolEdit = True
                Case CustomDialogResultEnum.button4 'cancel
                    bolRepeat = False
                    bolRetest = False
                    bolEdit = False
                Case CustomDialogResultEnum.button5 'help
                    WebBrowserWrapper.OpenUrl(strProductHelpURL & strHelpID)
                    bolRepeat = True
                    bolRetest = False
                    bolEdit = False
            End Select
        Loop While bolRepeat = True
    End Sub

    ''' <summary>
    ''' Prompt used when a data file type is not licensed. The title and text are built from the
    ''' type's caption, and the next edition is looked up by data file type. It uses a fixed height
    ''' and narrower buttons, and F1 is accepted as Help when a help URL exists.
    ''' </summary>
    Private Shared Sub PromptSubscribeDataFileType(ByVal objDataFileType As Data.Configuration.DataFileType, _
                                                   ByVal strPrefixText As String, _
                                                   ByVal strSuffixText As String, _
                                                   ByVal strEditButtonCaption As String, _
                                                   ByVal strCancelButtonCaption As String, _
                                                   ByRef bolEdit As Boolean, _
                                                   ByRef bolRetest As Boolean)
        ' These defaults are set before On Error Resume Next, so any lookup that fails leaves an
        ' empty string, for example a blank serial number, instead of an unset variable.
        Dim strProductName As String = ""
        Dim strProductCompany As String = ""
        Dim strSerialInput As String = ""
        Dim strCurrentEdition As String = ""

        Dim objNextEdition As Data.Configuration.SystemEdition
        Dim strNextEdition As String = ""
        Dim strSubscribeURL As String = ""

        Dim strProductContactURL As String = ""
        Dim strProductHelpURL As String = ""

        On Error Resume Next
        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
        Dim objInitialisationOptions As Data.Configuration.InitialisationOptions = objActiveAppSpace.InitialisationOptions
        Dim objLicensing As Data.Configuration.Licensing = objActiveAppSpace.Licensing

        Dim objCurrentEdition As Data.Configuration.SystemEdition = objLicensing.GetPrimaryActiveEdition()

        ' Phrases the feature as "get data for <caption>" for both the title and the sentences.
        Dim strTitle As String = "get data for " & objDataFileType.Caption
        Dim strHelpID As String = "HelpID:License028"

        strProductName = objInitialisationOptions.ProductName
        strProductCompany = objInitialisationOptions.ProductCompanyName
        strSerialInput = objLicensing.RegistrationInfos.CurrentSerialNumber.ToString()
        If objCurrentEdition Is Nothing = False Then
            strCurrentEdition = objCurrentEdition.EditionName
        Else
            strCurrentEdition = strProductName
        End If
        ' The edition is looked up by the data file type itself, not by a system option.
        objNextEdition = objLicensing.GetNextEditionByDataFileType(objDataFileType)
        If objNextEdition Is Nothing = False Then
            strNextEdition = objNextEdition.EditionName
        End If
        strSubscribeURL = objLicensing.GetSubscribeURL(objNextEdition)

        strProductContactURL = objInitialisationOptions.ProductContactWebsite
        strProductHelpURL = objInitialisationOptions.ProductHelpWebsite

        Dim objDialog As New CustomDialog
        objDialog.Title = "Cannot " & strTitle
        objDialog.DialogText = strCurrentEdition & " (Serial Number: " & strSerialInput & ")" & " is not licensed to " & strTitle & "."

        Dim strURL As String
        ' Uses And, so both lengths are evaluated. The rule is the same as elsewhere: Subscribe
        ' needs both a next edition and a subscribe URL.
        If strNextEdition.Length > 0 And strSubscribeURL.Length > 0 Then
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine _
                    & "To " & strTitle & ", subscribe to " & strNextEdition & "."
            objDialog.Button1 = "Subscribe"
            strURL = strSubscribeURL
        Else
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine _
                    & "To " & strTitle & ", contact " & strProductCompany & "."
            objDialog.Button1 = "Contact"
            strURL = strProductContactURL
        End If
        objDialog.Button2 = "Enter License Key"
        objDialog.Button3 = strEditButtonCaption
        objDialog.Button4 = strCancelButtonCaption
        ' The help ID is fixed and never empty, so Help and F1 depend only on whether a product
        ' help URL is configured.
        If strProductHelpURL.Length > 0 And strHelpID.Length > 0 Then
            objDialog.Button5 = "Help"
            objDialog.AllowF1 = True
        Else
            objDialog.Button5 = ""
            objDialog.AllowF1 = False
        End If
        Dim lgnCount2 As Long = 0
        If objDialog.Button1.Length > 0 Then lgnCount2 = lgnCount2 + 1
        If objDialog.Button2.Length > 0 Then lgnCount2 = lgnCount2 + 1
        If objDialog.Button3.Length > 0 Then lgnCount2 = lgnCount2 + 1
        If objDialog.Button4.Length > 0 Then lgnCount2 = lgnCount2 + 1
        If objDialog.Button5.Length > 0 Then lgnCount2 = lgnCount2 + 1
        Select Case lgnCount2
            Case 4
                objDialog.DialogWidth = 600
            Case 5
                objDialog.DialogWidth = 675
            Case Else
                objDialog.DialogWidth = 600
        End Select
        ' The height stays at 200 because this dialog never adds prefix or suffix paragraphs.
        objDialog.DialogHeight = 200
        objDialog.ButtonWidth = 85
        objDialog.ShowInTaskbar = True

        Dim bolRepeat As Boolean
        Do
            objDialog.Show()
            Select Case objDialog.DialogResult
                Case CustomDialogResultEnum.button1 'subscribe
                    WebBrowserWrapper.OpenUrl(strURL)
                    bolEdit = False
                    bolRepeat = True
                    bolRetest = False
                Case CustomDialogResultEnum.button2 'enter license key
                    Dialogs.ShowAddRegistrationKeyForm()
                    bolEdit = False
                    bolRepeat = False
                    bolRetest = True
                Case CustomDialogResultEnum.button3 'edit
                    bolEdit = True
                    bolRepeat = False
                    bolRetest = True
                Case CustomDialogResultEnum.button4 'cancel
                    bolEdit = False
                    bolRepeat = False
                    bolRetest = False
                ' Pressing F1, when allowed, is treated the same as the Help button and reopens
                ' the dialog after opening the help page.
                Case CustomDialogResultEnum.button5, CustomDialogResultEnum.F1 'help
                    WebBrowserWrapper.OpenUrl(strProductHelpURL & strHelpID)
                    bolEdit = False
                    bolRepeat = True
                    bolRetest = False
            End Select
        Loop While bolRepeat = True
    End Sub

    ''' <summary>
    ''' Prompt for an unlicensed version that is found by profile. The next edition is looked up
    ''' from the version's profile code. The dialog has at most four buttons and no edit choice:
    ''' Subscribe/Contact, Enter License Key, the caller's cancel caption and Help. Only Enter
    ''' License Key sets bolRetest.
    ''' </summary>
    Private Shared Sub PromptSubscribeProfile(ByVal objVersion As Data.Workspace.Version, _
                                              ByVal strAction As String, _
                                              ByVal strCancelButtonCaption As String, _
                                              ByVal strHelpID As String, _
                                              ByRef bolRetest As Boolean)
        On Error Resume Next
        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
        Dim objInitialisationOptions As Data.Configuration.InitialisationOptions = objActiveAppSpace.InitialisationOptions
        Dim objLicensing As Data.Configuration.Licensing = objActiveAppSpace.Licensing

        Dim objCurrentEdition As Data.Configuration.SystemEdition = objLicensing.GetPrimaryActiveEdition()

        Dim strProductName As String = objInitialisationOptions.ProductName
        Dim strProductCompany As String = objInitialisationOptions.ProductCompanyName
        Dim strSerialInput As String = objLicensing.RegistrationInfos.CurrentSerialNumber.ToString()
        Dim strCurrentEdition As String
        If objCurrentEdition Is Nothing = False Then
            strCurrentEdition = objCurrentEdition.EditionName
        Else
            strCurrentEdition = strProductName
        End If

        ' Reads objVersion.ProfileCode. Under On Error Resume Next a Nothing version skips this
        ' line and the edition stays unset, which leads to the Contact wording.
        Dim objNextEdition As Data.Configuration.SystemEdition = objLicensing.GetNextEditionByProfile(objVersion.ProfileCode)
        Dim strNextEdition As String
        If objNextEdition Is Nothing = False Then
            strNextEdition = objNextEdition.EditionName
        Else
            strNextEdition = ""
        End If

        Dim strSubscribeURL As String
        strSubscribeURL = objLicensing.GetSubscribeURL(objNextEdition)

        Dim strProductContactURL As String = objInitialisationOptions.ProductContactWebsite
        Dim strProductHelpURL As String = objInitialisationOptions.ProductHelpWebsite

        Dim objDialog As New CustomDialog
        objDialog.Title = "Cannot " & strAction
        objDialog.DialogText = strCurrentEdition & " (Serial Number: " & strSerialInput & ")" & " is not licensed to " & strAction & "."
        Dim strURL As String
        If strNextEdition.Length > 0 AndAlso strSubscribeURL.Length > 0 Then
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine _
                    & "To " & strAction & ", subscribe to " & strNextEdition & "."
            objDialog.Button1 = "Subscribe"
            strURL = strSubscribeURL
        Else
            objDialog.DialogText = objDialog.DialogText & Environment.NewLine & Environment.NewLine _
                    & "To " & strAction & ", contact " & strProductCompany & "."
            objDialog.Button1 = "Contact"
            strURL = strProductContactURL
        End If
        objDialog.Button2 = "Enter License Key"
        ' The cancel choice is Button3 here, not Button4 as in the other prompts, because this
        ' dialog has no edit button.
        objDialog.Button3 = strCancelButtonCaption
        If strProductHelpURL.Length > 0 AndAlso strHelpID.Length > 0 Then
            objDialog.Button4 = "Help"
            objDialog.AllowF1 = True
        Else
            objDialog.Button4 = ""
            objDialog.AllowF1 = False
        End If
        ' The width is fixed at 600 because this dialog never has five buttons.
        objDialog.DialogWidth = 600
        objDialog.DialogHeight = 200
        objDialog.ButtonWidth = 120
        objDialog.ShowInTaskbar = True

        Dim bolRepeat As Boolean
        ' Subscribe/Contact and Help (button or F1) reopen the dialog. Enter License Key and
        ' Cancel end the loop.
        Do
            objDialog.Show()
            Select Case objDialog.DialogResult
                Case CustomDialogResultEnum.button1 'subscribe
                    WebBrowserWrapper.OpenUrl(strURL)
                    bolRepeat = True
                    bolRetest = False
                Case CustomDialogResultEnum.button2 'enter license key
                    Dialogs.ShowAddRegistrationKeyForm()
                    bolRepeat = False
                    bolRetest = True
                Case CustomDialogResultEnum.button3 'cancel
                    bolRepeat = False
                    bolRetest = False
                Case CustomDialogResultEnum.button4, CustomDialogResultEnum.F1 'help
                    WebBrowserWrapper.OpenUrl(strProductHelpURL & strHelpID)
                    bolRepeat = True
                    bolRetest = False
            End Select
        Loop While bolRepeat = True
    End Sub
#End Region
End Class
