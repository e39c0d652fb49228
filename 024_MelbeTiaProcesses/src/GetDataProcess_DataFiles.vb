' Gets accounting data files ready for a get-data run. It tests that each configured data file can
' be connected to, and it deletes temporary interface folders when the run is done. The
' constructor caches option and data-file objects from the ActiveAppSpace and ActiveWorkspace
' singletons, and the public methods work only from those cached references.
' CheckDataFileConnections walks the data-file collection, coordinates lock files, and passes each
' eligible file to CheckDataFileConnection. That method logs the file's settings through a Display
' method, then runs a type-specific check whose retry loop is driven by an error dialog. Progress
' text is raised only when a ScrollingProgressEvents object is supplied.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

Public Class GetDataProcess_DataFiles
    ''' <summary>
    ''' Read once in the constructor from the ActiveAppSpace singleton and never re-read.
    ''' </summary>
    Private m_objInitialisationOptions As InitialisationOptions
    ''' <summary>
    ''' Supplies EnableDeveloperMode, which decides whether CleanDataFileInterfaceFolders does
    ''' anything at all.
    ''' </summary>
    Private m_objTemporaryOptions As TemporaryOptions
    ''' <summary>
    ''' The workspace's data-file collection. Both the cleaning loop and the connection loop iterate
    ''' it in its own order.
    ''' </summary>
    Private m_objDataFiles As DataFiles
    ''' <summary>
    ''' Supplies UseCompanies, which lets CheckDataFileConnections return True without touching any
    ''' data file.
    ''' </summary>
    Private m_objEffectiveOptions As EffectiveOptions

    ''' <summary>
    ''' Caches the four option objects so that later calls don't reach back into the singletons.
    ''' Construct this class after the app space and workspace singletons are loaded, because the
    ''' cached references are fixed from this point on.
    ''' </summary>
    Public Sub New()
        Dim myGlobalOptions As ActiveAppSpace = ActiveAppSpace.Singleton
        Dim myWorkspaceOptions As ActiveWorkspace = ActiveWorkspace.Singleton()

        m_objInitialisationOptions = myGlobalOptions.InitialisationOptions
        m_objTemporaryOptions = myGlobalOptions.TemporaryOptions

        m_objDataFiles = myWorkspaceOptions.DataFiles
        m_objEffectiveOptions = myWorkspaceOptions.EffectiveOptions
    End Sub
    ''' <summary>
    ''' Deletes temp folders after a run and returns True only if every deletion it attempted
    ''' succeeded. With developer mode on, nothing is deleted and True is returned. bolSilent is
    ''' only passed on to the per-file helper. Because of On Error Resume Next, a runtime error
    ''' skips just the failing statement instead of leaving the method.
    ''' </summary>
    Public Function CleanDataFileInterfaceFolders(objEvents As ScrollingProgressEvents, bolSilent As Boolean) As Boolean
        'Clean out the data file interface folders

        On Error Resume Next

        'Create the timer
        Dim myTimer As New PerformanceTimer

        'Cache the start time
        myTimer.CacheStartTime()
        '
        Dim strFolder As String
        Dim objDataFile As DataFile
        ' Starts True so that developer mode, or a collection in which no file qualifies, falls
        ' through to a True result.
        Dim bolSuccess As Boolean = True

        ' In developer mode every temp folder is left in place, which keeps interface files
        ' available to inspect.
        If m_objTemporaryOptions.EnableDeveloperMode = False Then

            'Log progress
            If objEvents IsNot Nothing Then
                ' The indent raised here is undone by the Disindent call after the three global
                ' folders have been cleaned.
                objEvents.AddProgressTextEvent.FireEvent("Cleaning TEMP folders.")
                objEvents.IndentProgressTextEvent.FireEvent()
            End If

            'Clean out the data file folders
            For Each objDataFile In m_objDataFiles
                ' Only files already read into the data warehouses have their interface folders
                ' cleared. Other files keep theirs, and bolSuccess keeps its earlier value for
                ' them.
                If objDataFile.GetDataState.IsReadIntoDataWarehouses Then
                    ' The helper deletes the file's temp interface folder and, unless the
                    ' interface is archived, its local archive folder as well.
                    bolSuccess = CleanDataFileInterfaceFolder(objDataFile, objEvents, bolSilent)
                End If
                ' The first failing file ends the loop, so later files keep their folders. The
                ' global folders below are still cleaned. For example, if file two of three fails,
                ' file three is skipped, the three global folders are still deleted, and the
                ' method returns False.
                If Not bolSuccess Then Exit For
            Next
            ' Remembers the per-file result before bolSuccess is reused for each global folder.
            Dim bolEarlierStepsSuccess As Boolean = bolSuccess

            '--- Clean GlobalTempFolder -------------------------------------------------------
            strFolder = AppSpaceFileSystem.GetGlobalTempFolder
            ' An empty folder path and a folder that doesn't exist both count as success, because
            ' there is nothing to delete.
            If strFolder.Length > 0 Then
                If FileSystemWrapper.FolderExists(strFolder) Then
                    ' The True argument asks for a recursive delete, so the folder's contents go
                    ' with it.
                    bolSuccess = FileSystemWrapper.DeleteFolder(strFolder, True)
                Else
                    bolSuccess = True
                End If
            Else
                bolSuccess = True
            End If
            ' Each global step is ANDed into the running result. A failure in one step doesn't
            ' stop the next steps from running.
            bolEarlierStepsSuccess = bolEarlierStepsSuccess And bolSuccess

            '--- Clean UsersTempGetDataFolder ---------------------------------------------------------
            strFolder = AppSpaceFileSystem.GetUsersTempGetDataFolder
            If strFolder.Length > 0 Then
                If FileSystemWrapper.FolderExists(strFolder) Then
                    bolSuccess = FileSystemWrapper.DeleteFolder(strFolder, True)
                Else
                    bolSuccess = True
                End If
            Else
                bolSuccess = True
            End If
            bolEarlierStepsSuccess = bolEarlierStepsSuccess And bolSuccess

            '--- Clean UsersTempFolder --------------------------------------------------------
            strFolder = AppSpaceFileSystem.GetUsersTempFolder
            If strFolder.Length > 0 Then
                If FileSystemWrapper.FolderExists(strFolder) Then
                    bolSuccess = FileSystemWrapper.DeleteFolder(strFolder, True)
                Else
                    bolSuccess = True
                End If
            Else
                bolSuccess = True
            End If
            ' The final AND gathers every step into bolSuccess. Any single failed deletion makes
            ' the whole result False.
            bolSuccess = bolSuccess And bolEarlierStepsSuccess

            'Cache the end time
            myTimer.CacheCurrentTime()

            'Log progress
            If objEvents IsNot Nothing Then
                ' Undoes the indent raised before the loop, so the summary line prints at the
                ' outer level.
                objEvents.DisindentProgressTextEvent.FireEvent()
                If bolSuccess Then
                    objEvents.AddProgressTextEvent.FireEvent("Finished cleaning TEMP folders.")
                Else
                    objEvents.AddProgressTextEvent.FireEvent("Failed cleaning TEMP folders.")
                End If
                ' The elapsed time is appended to the summary line just written, not written as a
                ' line of its own.
                objEvents.AppendProgressTextEvent.FireEvent(ControlChars.Tab & myTimer.GetRunningTimeString)
            End If

        End If

        ' Returns True when developer mode skipped all cleaning.
        Return bolSuccess
    End Function
    ''' <summary>
    ''' Cleans one data file's interface folders. Any exception becomes a False result. Logging
    ''' opens a line before the work starts and completes it afterwards with a success or failure
    ''' marker and the elapsed time.
    ''' </summary>
    Private Function CleanDataFileInterfaceFolder(objDataFile As DataFile, objEvents As ScrollingProgressEvents, bolSilent As Boolean) As Boolean
        'Clean out the data file interface folders

        'Create the timer
        Dim myTimer As New PerformanceTimer

        'Cache the start time
        myTimer.CacheStartTime()

        '
        Dim strFolder As String
        ' Left False by default. Every path through the Try assigns it, and the Catch sets it to
        ' False.
        Dim bolSuccess As Boolean

        Try

            '--- clean temp interface folder -------------------------------------------------------------
            strFolder = objDataFile.GetTempDataFileInterfaceFolder

            'Log progress
            If objEvents IsNot Nothing Then
                ' This line is left open on purpose. AppendProgressTextSuccessOrFailureEvent below
                ' adds the outcome to it.
                objEvents.AddProgressTextEvent.FireEvent("Cleaning TEMP folder for '" & objDataFile.DataFileName & "' at " & strFolder & " ... ")
            End If

            'Clean folder
            If strFolder.Length > 0 Then
                ' As with the global folders, a missing or blank temp folder path counts as
                ' success.
                If FileSystemWrapper.FolderExists(strFolder) Then
                    bolSuccess = FileSystemWrapper.DeleteFolder(strFolder, True)
                Else
                    bolSuccess = True
                End If
            Else
                bolSuccess = True
            End If

            '--- clean local archived interface folder -------------------------------------------------------------
            If objDataFile.ArchiveHistoricalDataMethod.IsInterfaceArchived = False Then
                ' Keeps the temp-folder outcome so that a successful archive delete can't hide an
                ' earlier temp failure.
                Dim bolTempFolderSuccess As Boolean = bolSuccess
                ' When the interface is archived, this folder is kept and only the temp folder is
                ' removed.
                strFolder = objDataFile.GetArchivedDataFileInterfaceFolder

                'Clean folder
                If strFolder.Length > 0 Then
                    If FileSystemWrapper.FolderExists(strFolder) Then
                        bolSuccess = FileSystemWrapper.DeleteFolder(strFolder, True)
                    Else
                        bolSuccess = True
                    End If
                Else
                    bolSuccess = True
                End If
                ' Both deletions have to succeed. For example, temp deleted (True) but the archive
                ' delete failing (False) gives False.
                bolSuccess = bolSuccess And bolTempFolderSuccess
                '=====================================================================================================================

            End If

        Catch excError As Exception
            ' The exception is swallowed. Callers see only the False result and the failure marker
            ' in the log.
            bolSuccess = False
        End Try

        'Cache the end time
        myTimer.CacheCurrentTime()

        'Log progress
        If objEvents IsNot Nothing Then
            ' Completes the open line written before the deletions with a success or failure
            ' marker.
            objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolSuccess)
            objEvents.AppendProgressTextEvent.FireEvent(ControlChars.Tab & myTimer.GetRunningTimeString)
        End If

        Return bolSuccess
    End Function
    ''' <summary>
    ''' Tests the connection to every data file that has been read into the data warehouses,
    ''' stopping at the first failure. bolHasLockFiles is set as an output for the caller. The
    ''' method returns True immediately when companies aren't in use or there are no data files, and
    ''' in those cases bolHasLockFiles is left unchanged. An exception anywhere in the loop gives
    ''' False. The closing log line says it finished whatever the result.
    ''' </summary>
    Public Function CheckDataFileConnections(intOpenDataFileConnection As OpenDataFileConnectionEnum, objEvents As ScrollingProgressEvents, bolSilent As Boolean, ByRef bolHasLockFiles As Boolean) As Boolean
        Dim bolSuccess As Boolean = True
        '
        If m_objEffectiveOptions.UseCompanies = False Then
            ' With companies turned off, no data file is checked.
            Return True
        ElseIf m_objDataFiles.Count = 0 Then
            Return True
        Else
            ' The lock-file handler is built over the whole collection. It cleans lock files
            ' first, and then tracks which files later checks have to wait on.
            Dim objMYOBLockFileHandler As MYOBLockFileHandler
            Dim objDataFile As DataFile

            'Create the timer
            Dim myTimer As New PerformanceTimer

            'Cache the start time
            myTimer.CacheStartTime()

            ' One Try covers the lock-file handling and every per-file check, so an exception on
            ' any file ends the loop with False.
            Try

                'Log progress
                If objEvents IsNot Nothing Then
                    objEvents.AddProgressTextEvent.FireEvent("Testing data file connections.")
                    ' Undone by the Disindent after the loop, which runs whether or not the loop
                    ' failed.
                    objEvents.IndentProgressTextEvent.FireEvent()
                End If

                'Remove any lock files.
                objMYOBLockFileHandler = New MYOBLockFileHandler(m_objDataFiles)
                ' CleanLockFiles reports success as True. This output is its inverse, so True here
                ' means some lock files could not be cleared.
                bolHasLockFiles = Not objMYOBLockFileHandler.CleanLockFiles

                'Go through each data file
                For Each objDataFile In m_objDataFiles
                    ' Uses the same eligibility rule as the cleaning loop. Files not yet read into
                    ' the warehouses are neither checked nor added to the wait list.
                    If objDataFile.GetDataState.IsReadIntoDataWarehouses Then

                        'If the destructive option hasn't been set then we need to check for the current processes on the last file before 
                        'we do anything
                        If bolHasLockFiles = False Then
                            ' The wait is used only when the lock files were cleared. Each file
                            ' waits on the files that were added to the wait list before it.
                            objMYOBLockFileHandler.WaitForLockFiles(objDataFile)
                        End If

                        ' The check can show an error dialog and repeat until the user stops
                        ' retrying, so this call can block for as long as that takes.
                        bolSuccess = CheckDataFileConnection(objDataFile, intOpenDataFileConnection, objEvents, bolSilent)

                        'Add the file to the "wait for" collection
                        objMYOBLockFileHandler.AddDataFileToWait(objDataFile)
                    End If

                    ' A file that isn't eligible leaves bolSuccess as it was, which is True unless
                    ' an earlier file failed and the loop had already ended.
                    If bolSuccess = False Then
                        Exit For
                    End If
                Next

            Catch excError As Exception
                bolSuccess = False
            End Try

            'Cache the end time
            myTimer.CacheCurrentTime()

            'Log progress
            If objEvents IsNot Nothing Then
                objEvents.DisindentProgressTextEvent.FireEvent()
                ' This message is written on both success and failure. Only the return value
                ' reports the outcome.
                objEvents.AddProgressTextEvent.FireEvent("Finished testing data file connections.")
                objEvents.AppendProgressTextEvent.FireEvent(ControlChars.Tab & myTimer.GetRunningTimeString)
            End If
            '
            Return bolSuccess
        End If
    End Function
    ''' <summary>
    ''' Logs a data file's connection settings and then tests the connection, choosing the logger
    ''' and the tester from the file's type ID. A type ID that neither Select matches logs no
    ''' settings and returns False. Every matched type returns the result of its own checker.
    ''' </summary>
    Public Function CheckDataFileConnection(objDataFile As DataFile, intOpenDataFileConnection As OpenDataFileConnectionEnum, objEvents As ScrollingProgressEvents, bolSilent As Boolean) As Boolean
        'Create the timer
        Dim myTimer As New PerformanceTimer

        'Cache the start time
        myTimer.CacheStartTime()

        'No data files setup yet, so connect to the data files for the first time
        If objDataFile.CurrentFinancialYear = 0 Or objDataFile.LastMonthInFinancialYear = 0 Then
            ' A financial year or last month of zero means the file has never been set up, so the
            ' checker is told to connect in Setup mode. For example, CurrentFinancialYear 2 with
            ' LastMonthInFinancialYear 0 still switches to Setup. Only the local copy of the
            ' argument changes.
            intOpenDataFileConnection = OpenDataFileConnectionEnum.Setup
        End If

        Dim bolSuccess As Boolean

        ' The first Select only writes settings to the log. The Sample and Custom types share a
        ' logger, and so do the two types in the first Case.
        Select Case objDataFile.DataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOB, DataFileTypeEnum.MYOBUS : DisplayDataFileConnectionMYOB(objDataFile, objEvents)
            ' This type gets the logger that writes only the type caption. Its archive method is
            ' logged after a successful check instead.
            Case DataFileTypeEnum.MYOBEXO : DisplayDataFileConnectionOther(objDataFile, objEvents)
            Case DataFileTypeEnum.MYOBMAC : DisplayDataFileConnectionMYOBMAC(objDataFile, objEvents)
            Case DataFileTypeEnum.GALTAREX : DisplayDataFileConnectionGALTAREX(objDataFile, objEvents)
            Case DataFileTypeEnum.Quickbooks : DisplayDataFileConnectionQuickbooks(objDataFile, objEvents)
            Case DataFileTypeEnum.Sample : DisplayDataFileConnectionCustomSample(objDataFile, objEvents)
            Case DataFileTypeEnum.Custom : DisplayDataFileConnectionCustomSample(objDataFile, objEvents)
            Case DataFileTypeEnum.XERO : DisplayDataFileConnectionXero(objDataFile, objEvents)
        End Select

        'Presume success
        bolSuccess = True

        'Log progress
        If objEvents IsNot Nothing Then
            ' The indent opened here wraps all of the checker's output. It is closed after the
            ' checker returns.
            objEvents.AddProgressTextEvent.FireEvent("Testing connection to " & objDataFile.DataFileName & " data file.")
            objEvents.IndentProgressTextEvent.FireEvent()
        End If

        'Check data file connection
        Select Case objDataFile.DataFileType.DataFileTypeID
            ' Each checker loops until it connects or the user gives up retrying in the error
            ' dialog.
            Case DataFileTypeEnum.MYOB, DataFileTypeEnum.MYOBUS : bolSuccess = CheckDataFileConnectionMYOB(objDataFile, intOpenDataFileConnection, objEvents, bolSilent)
            Case DataFileTypeEnum.MYOBEXO : bolSuccess = CheckDataFileConnectionOther(objDataFile, intOpenDataFileConnection, objEvents, bolSilent)
            Case DataFileTypeEnum.MYOBMAC : bolSuccess = CheckDataFileConnectionMYOBMAC(objDataFile, intOpenDataFileConnection, objEvents, bolSilent)
            Case DataFileTypeEnum.GALTAREX : bolSuccess = CheckDataFileConnectionGALTAREX(objDataFile, intOpenDataFileConnection, objEvents, bolSilent)
            Case DataFileTypeEnum.Quickbooks : bolSuccess = CheckDataFileConnectionQuickbooks(objDataFile, intOpenDataFileConnection, objEvents, bolSilent)
            Case DataFileTypeEnum.Sample : bolSuccess = CheckDataFileConnectionCustomSample(objDataFile, intOpenDataFileConnection, objEvents, bolSilent)
            Case DataFileTypeEnum.Custom : bolSuccess = CheckDataFileConnectionCustomSample(objDataFile, intOpenDataFileConnection, objEvents, bolSilent)
            Case DataFileTypeEnum.XERO : bolSuccess = CheckDataFileConnectionXero(objDataFile, intOpenDataFileConnection, objEvents, bolSilent)
            ' A type ID with no matching case fails the check without trying any connection.
            Case Else : bolSuccess = False
        End Select

        'Cache the end time
        myTimer.CacheCurrentTime()

        'Log progress
        If objEvents IsNot Nothing Then
            ' Closes the indent opened before the checker, whichever branch ran.
            objEvents.DisindentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Finished testing connection to " & objDataFile.DataFileName & " data file.")
            objEvents.AppendProgressTextEvent.FireEvent(ControlChars.Tab & myTimer.GetRunningTimeString)
        End If
        '
        Return bolSuccess

    End Function
    ''' <summary>
    ''' Opens a DataFileConnection and repeats the attempt while the user chooses Retry in the error
    ''' dialog. The same connection object is reused across attempts and closed once after the loop.
    ''' The strVersion, strDataFileType and strDataFileName values given to OpenConnection are
    ''' passed on to the error dialog. The result is the outcome of the last attempt.
    ''' </summary>
    Private Function CheckDataFileConnectionMYOB(objDataFile As DataFile, intOpenDataFileConnection As OpenDataFileConnectionEnum, objEvents As ScrollingProgressEvents, bolSilent As Boolean) As Boolean
        Dim objDataFileConnection As DataFileConnection
        Dim strDataFileName As String = ""
        Dim strDataFileType As String = ""
        Dim strVersion As String = ""
        Dim bolRetry As Boolean
        Dim bolSuccess As Boolean
        Dim intResult As SystemResultEnum

        'Create a new data file connection object
        objDataFileConnection = New DataFileConnection

        'Try to open the connection
        Do

            'Open connection
            intResult = objDataFileConnection.OpenConnection(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, strVersion, strDataFileType, strDataFileName, "CARD_ID", "UPDATE_DUPLICATES")

            'Save success
            bolSuccess = (intResult = SystemResultEnum.Success)

            'Save return
            bolRetry = False

            'If we were unable to connect to the data file tell them
            If bolSuccess Then
                If objEvents IsNot Nothing Then
                    ' These values are written only after a successful open. Blank values appear
                    ' as "(Blank)" and are never left empty.
                    objEvents.AddProgressTextEvent.FireEvent("Data File Company Name: " & SafeVisibleLogValue(objDataFile.DataFileCompanyName))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Version Number: " & SafeVisibleLogValue(objDataFile.DataFileVersionNumber))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Serial Number: " & SafeVisibleLogValue(objDataFile.DataFileSerialNumber))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Financial Year: " & SafeVisibleLogValue(objDataFile.CurrentFinancialYear.ToString))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Last Month in FY: " & SafeVisibleLogValue(objDataFile.LastMonthInFinancialYear.ToString))
                    objEvents.AddProgressTextEvent.FireEvent(objDataFile.DataFileName & " data file connected successfully.")
                End If
            Else
                ' With an events object, ShowDialog is sent through CodeEvent rather than called
                ' here, so the object that raises the event decides how it runs. Without one, the
                ' dialog is shown directly.
                Dim frmConnectionError As New DataFileConnectionErrorDialog(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, intResult, strVersion, strDataFileType, strDataFileName)
                If objEvents IsNot Nothing Then
                    objEvents.CodeEvent.FireEvent(AddressOf frmConnectionError.ShowDialog, Nothing)
                Else
                    frmConnectionError.ShowDialog()
                End If
                ' Retry is read after the dialog closes. True repeats OpenConnection, and False
                ' ends the loop with bolSuccess still False.
                bolRetry = frmConnectionError.Retry
            End If

        Loop Until bolRetry = False 'That is another reason we love vb.net

        'Close the connection
        objDataFileConnection.CloseConnection()
        ' The connection is closed once after the loop, not after each failed attempt.
        objDataFileConnection = Nothing

        'Return success of failure
        Return bolSuccess

    End Function
    ''' <summary>
    ''' Makes no connection at all. It passes when DatafilePath is non-empty and names an existing
    ''' folder, and otherwise reports a specific result code through the error dialog. Retrying
    ''' re-reads DatafilePath, so a fix applied to objDataFile before Retry takes effect on the next
    ''' pass.
    ''' </summary>
    Private Function CheckDataFileConnectionMYOBMAC(objDataFile As DataFile, intOpenDataFileConnection As OpenDataFileConnectionEnum, objEvents As ScrollingProgressEvents, bolSilent As Boolean) As Boolean
        Dim bolRetry As Boolean
        Dim bolSuccess As Boolean
        Dim intResult As SystemResultEnum

        'Try to open the connection
        Do

            'Open connection
            If objDataFile.DatafilePath.Length = 0 Then
                ' Tested first, so a blank path reports "not specified" rather than "missing".
                intResult = SystemResultEnum.Invalid_MYOBMAC_FileNotSpecified
            ElseIf FileSystemWrapper.FolderExists(objDataFile.DatafilePath) = False Then
                ' DatafilePath is tested as a folder, not as a single file.
                intResult = SystemResultEnum.Invalid_MYOBMAC_FileMissing
            Else
                intResult = SystemResultEnum.Success
            End If

            'Save success
            bolSuccess = (intResult = SystemResultEnum.Success)

            'Save return
            bolRetry = False

            'If we were unable to connect to the data file tell them
            If bolSuccess Then
                If objEvents IsNot Nothing Then
                    objEvents.AddProgressTextEvent.FireEvent(objDataFile.DataFileName & " data file connected successfully.")
                End If
            Else
                ' The dialog gets empty version, type and name strings because no connection was
                ' opened to fill them.
                Dim frmConnectionError As New DataFileConnectionErrorDialog(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, intResult, "", "", "")
                If objEvents IsNot Nothing Then
                    objEvents.CodeEvent.FireEvent(AddressOf frmConnectionError.ShowDialog, Nothing)
                Else
                    frmConnectionError.ShowDialog()
                End If
                bolRetry = frmConnectionError.Retry
            End If

        Loop Until bolRetry = False 'That is another reason we love vb.net

        'Return success of failure
        Return bolSuccess
    End Function
    ''' <summary>
    ''' Works like the other connection checkers, but adds a version check after a successful open.
    ''' The version check's result becomes the return value, and a False from it doesn't start a
    ''' retry.
    ''' </summary>
    Private Function CheckDataFileConnectionGALTAREX(objDataFile As DataFile, intOpenDataFileConnection As OpenDataFileConnectionEnum, objEvents As ScrollingProgressEvents, bolSilent As Boolean) As Boolean

        '
        Dim objDataFileConnection As DataFileConnection
        Dim strDataFileName As String = ""
        Dim strDataFileType As String = ""
        Dim strVersion As String = ""
        Dim bolRetry As Boolean
        ' Both initial values are overwritten on the first pass through the loop.
        Dim intResult As SystemResultEnum = SystemResultEnum.Success
        Dim bolReturn As Boolean = True

        '
        'Create a new data file connection object
        objDataFileConnection = New DataFileConnection

        'Try to open the connection
        Do

            'Open connection
            intResult = objDataFileConnection.OpenConnection(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, strVersion, strDataFileType, strDataFileName, "CARD_ID", "UPDATE_DUPLICATES")

            'Save success
            bolReturn = (intResult = SystemResultEnum.Success)

            'Save return
            bolRetry = False

            'If we were unable to connect to the data file tell them
            If bolReturn Then

                If objEvents IsNot Nothing Then
                    objEvents.AddProgressTextEvent.FireEvent("Data File Company Name: " & SafeVisibleLogValue(objDataFile.DataFileCompanyName))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Version Number: " & SafeVisibleLogValue(objDataFile.DataFileVersionNumber))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Serial Number: " & SafeVisibleLogValue(objDataFile.DataFileSerialNumber))
                    ' This type also logs the server URL and GUID, which the other checkers don't.
                    objEvents.AddProgressTextEvent.FireEvent("Data File Server: " & SafeVisibleLogValue(objDataFile.DataFileServerURL))
                    objEvents.AddProgressTextEvent.FireEvent("Data File GUID: " & SafeVisibleLogValue(objDataFile.DataFileGUID))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Financial Year: " & SafeVisibleLogValue(objDataFile.CurrentFinancialYear.ToString))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Last Month in FY: " & SafeVisibleLogValue(objDataFile.LastMonthInFinancialYear.ToString))
                    objEvents.AddProgressTextEvent.FireEvent(objDataFile.DataFileName & " data file connected successfully.")
                End If

                '
                'check the data file version
                bolReturn = Checks.CheckDataFileGALTAREXVersion_WarnNewerFiles(objDataFileConnection.GALTAREXProcessor, objDataFile, bolSilent, objEvents)

            Else
                Dim frmConnectionError As New DataFileConnectionErrorDialog(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, intResult, strVersion, strDataFileType, strDataFileName)
                If objEvents IsNot Nothing Then
                    objEvents.CodeEvent.FireEvent(AddressOf frmConnectionError.ShowDialog, Nothing)
                Else
                    frmConnectionError.ShowDialog()
                End If
                ' A retry opens the same connection object again, and the version check runs again
                ' if that open succeeds.
                bolRetry = frmConnectionError.Retry

            End If

        Loop Until bolRetry = False

        'Close the connection
        objDataFileConnection.CloseConnection()
        objDataFileConnection = Nothing

        '
        'Return success of failure
        Return bolReturn

    End Function

    ''' <summary>
    ''' Uses the same open-retry-close loop as the other checkers, but logs only company name,
    ''' financial year and last month on success.
    ''' </summary>
    Private Function CheckDataFileConnectionQuickbooks(objDataFile As DataFile, intOpenDataFileConnection As OpenDataFileConnectionEnum, objEvents As ScrollingProgressEvents, bolSilent As Boolean) As Boolean

        Dim objDataFileConnection As DataFileConnection
        Dim strDataFileName As String = ""
        Dim strDataFileType As String = ""
        Dim strVersion As String = ""
        Dim bolRetry As Boolean
        Dim bolSuccess As Boolean
        Dim intResult As SystemResultEnum

        'Create a new data file connection object
        objDataFileConnection = New DataFileConnection

        'Try to open the connection
        Do

            'Open connection
            intResult = objDataFileConnection.OpenConnection(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, strVersion, strDataFileType, strDataFileName, "CARD_ID", "UPDATE_DUPLICATES")

            'Save success
            bolSuccess = (intResult = SystemResultEnum.Success)

            'Save return
            bolRetry = False

            'If we were unable to connect to the data file tell them
            If bolSuccess Then
                ' Serial and version numbers are not logged for this type.
                If objEvents IsNot Nothing Then
                    objEvents.AddProgressTextEvent.FireEvent("Data File Company Name: " & SafeVisibleLogValue(objDataFile.DataFileCompanyName))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Financial Year: " & SafeVisibleLogValue(objDataFile.CurrentFinancialYear.ToString))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Last Month in FY: " & SafeVisibleLogValue(objDataFile.LastMonthInFinancialYear.ToString))
                    objEvents.AddProgressTextEvent.FireEvent(objDataFile.DataFileName & " data file connected successfully.")
                End If
            Else
                Dim frmConnectionError As New DataFileConnectionErrorDialog(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, intResult, strVersion, strDataFileType, strDataFileName)
                If objEvents IsNot Nothing Then
                    objEvents.CodeEvent.FireEvent(AddressOf frmConnectionError.ShowDialog, Nothing)
                Else
                    frmConnectionError.ShowDialog()
                End If
                ' Choosing not to retry leaves bolSuccess False, and that is returned after the
                ' connection is closed.
                bolRetry = frmConnectionError.Retry
            End If

        Loop Until bolRetry = False 'That is another reason we love vb.net

        'Close the connection
        objDataFileConnection.CloseConnection()
        objDataFileConnection = Nothing

        'Return success of failure
        Return bolSuccess

    End Function
    ''' <summary>
    ''' Tests the connection only when the connection type or the open mode calls for it. Otherwise
    ''' it logs a skip and returns True. When it does test, it uses the same open-retry-close loop
    ''' as the other checkers.
    ''' </summary>
    Private Function CheckDataFileConnectionXero(objDataFile As DataFile, intOpenDataFileConnection As OpenDataFileConnectionEnum, objEvents As ScrollingProgressEvents, bolSilent As Boolean) As Boolean
        Dim objDataFileConnection As DataFileConnection
        Dim strDataFileName As String = ""
        Dim strDataFileType As String = ""
        Dim strVersion As String = ""
        Dim bolRetry As Boolean
        Dim bolSuccess As Boolean
        Dim intResult As SystemResultEnum
        Dim bolTestConnection As Boolean

        'Check the connection type
        Select Case objDataFile.XeroConnectionType.Value
            ' Both of these connection types are always tested, whatever the open mode.
            Case XeroConnectionTypeEnum.Oath   '1
                bolTestConnection = True
            Case XeroConnectionTypeEnum.OathV2 '2
                bolTestConnection = True
            Case Else
                ' Any other connection type skips the test only in Check mode. For example, a type
                ' outside Oath and OathV2 opened in Check mode gives bolTestConnection False, and
                ' the method returns True without opening anything.
                Select Case intOpenDataFileConnection
                    Case OpenDataFileConnectionEnum.GetData : bolTestConnection = True
                    Case OpenDataFileConnectionEnum.Setup : bolTestConnection = True
                    Case OpenDataFileConnectionEnum.Check : bolTestConnection = False
                    Case Else : bolTestConnection = True
                End Select
        End Select

        'Test Connection
        If bolTestConnection Then

            'Create a new data file connection object
            objDataFileConnection = New DataFileConnection

            'Try to open the connection
            Do

                'Open connection
                intResult = objDataFileConnection.OpenConnection(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, strVersion, strDataFileType, strDataFileName, "CARD_ID", "UPDATE_DUPLICATES")

                'Save success
                bolSuccess = (intResult = SystemResultEnum.Success)

                'Save return
                If intResult = SystemResultEnum.Success Then

                    'If we were unable to connect to the data file tell them
                    If objEvents IsNot Nothing Then
                        ' These values are concatenated as they are, without SafeVisibleLogValue,
                        ' so blank values print as empty text and the integer fields are converted
                        ' implicitly.
                        objEvents.AddProgressTextEvent.FireEvent("Data File Company Name: " & objDataFile.DataFileCompanyName)
                        objEvents.AddProgressTextEvent.FireEvent("Data File Serial Number: " & objDataFile.DataFileSerialNumber)
                        objEvents.AddProgressTextEvent.FireEvent("Data File Financial Year: " & objDataFile.CurrentFinancialYear)
                        objEvents.AddProgressTextEvent.FireEvent("Data File Last Month in FY: " & objDataFile.LastMonthInFinancialYear)
                        objEvents.AddProgressTextEvent.FireEvent(objDataFile.DataFileName & " data file connected successfully.")
                    End If
                    ' Unlike most of the checkers, this one sets bolRetry inside each branch
                    ' instead of clearing it before the If.
                    bolRetry = False

                Else
                    Dim frmConnectionError As New DataFileConnectionErrorDialog(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, intResult, strVersion, strDataFileType, strDataFileName)
                    If objEvents IsNot Nothing Then
                        objEvents.CodeEvent.FireEvent(AddressOf frmConnectionError.ShowDialog, Nothing)
                    Else
                        frmConnectionError.ShowDialog()
                    End If
                    bolRetry = frmConnectionError.Retry
                End If

            Loop Until bolRetry = False 'That is another reason we love vb.net

            'Close the connection
            objDataFileConnection.CloseConnection()
            ' Only reached on the testing path, because the connection object is created only
            ' there.
            objDataFileConnection = Nothing
            '
        Else
            'Log progress
            If objEvents IsNot Nothing Then
                ' A skipped test counts as success, so CheckDataFileConnections goes on to the
                ' next file.
                objEvents.AddProgressTextEvent.FireEvent("Skipped testing data file connection.")
            End If
            bolSuccess = True
            '
        End If

        'Return success of failure
        Return bolSuccess

    End Function
    ''' <summary>
    ''' Opens and retries like the other checkers. After a successful open it also logs the archive
    ''' method, because this type's display method logs only the type caption.
    ''' </summary>
    Private Function CheckDataFileConnectionOther(objDataFile As DataFile, intOpenDataFileConnection As OpenDataFileConnectionEnum, objEvents As ScrollingProgressEvents, bolSilent As Boolean) As Boolean
        Dim objDataFileConnection As DataFileConnection
        Dim strDataFileName As String = ""
        Dim strDataFileType As String = ""
        Dim strVersion As String = ""
        Dim bolRetry As Boolean
        Dim bolSuccess As Boolean
        Dim intResult As SystemResultEnum

        'Create a new data file connection object
        objDataFileConnection = New DataFileConnection

        'Try to open the connection
        Do

            'Open connection
            intResult = objDataFileConnection.OpenConnection(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, strVersion, strDataFileType, strDataFileName, "CARD_ID", "UPDATE_DUPLICATES")

            'Save success
            bolSuccess = (intResult = SystemResultEnum.Success)

            'Save return
            bolRetry = False

            'If we were unable to connect to the data file tell them
            If bolSuccess Then
                If objEvents IsNot Nothing Then
                    objEvents.AddProgressTextEvent.FireEvent("Data File Company Name: " & SafeVisibleLogValue(objDataFile.DataFileCompanyName))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Financial Year: " & SafeVisibleLogValue(objDataFile.CurrentFinancialYear.ToString))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Last Month in FY: " & SafeVisibleLogValue(objDataFile.LastMonthInFinancialYear.ToString))
                    objEvents.AddProgressTextEvent.FireEvent(objDataFile.DataFileName & " data file connected successfully.")
                End If
                ' Written after the connection details, and only on success.
                LogArchiveMethod(objDataFile, objEvents)
                bolRetry = False
            Else
                Dim frmConnectionError As New DataFileConnectionErrorDialog(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, intResult, strVersion, strDataFileType, strDataFileName)
                If objEvents IsNot Nothing Then
                    objEvents.CodeEvent.FireEvent(AddressOf frmConnectionError.ShowDialog, Nothing)
                Else
                    frmConnectionError.ShowDialog()
                End If
                bolRetry = frmConnectionError.Retry
            End If

        Loop Until bolRetry = False 'That is another reason we love vb.net

        'Close the connection
        objDataFileConnection.CloseConnection()
        objDataFileConnection = Nothing

        'Return success of failure
        Return bolSuccess

    End Function
    ''' <summary>
    ''' Serves both the Sample and Custom types, with the same retry loop. On success it logs only
    ''' the financial year, the last month and a success line.
    ''' </summary>
    Private Function CheckDataFileConnectionCustomSample(objDataFile As DataFile, intOpenDataFileConnection As OpenDataFileConnectionEnum, objEvents As ScrollingProgressEvents, bolSilent As Boolean) As Boolean
        Dim objDataFileConnection As DataFileConnection
        Dim strDataFileName As String = ""
        Dim strDataFileType As String = ""
        Dim strVersion As String = ""
        Dim bolRetry As Boolean
        Dim bolSuccess As Boolean
        Dim intResult As SystemResultEnum

        'Create a new data file connection object
        objDataFileConnection = New DataFileConnection

        'Try to open the connection
        Do

            'Open connection
            intResult = objDataFileConnection.OpenConnection(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, strVersion, strDataFileType, strDataFileName, "CARD_ID", "UPDATE_DUPLICATES")

            'Save success
            bolSuccess = (intResult = SystemResultEnum.Success)

            'If we were unable to connect to the data file tell them
            If bolSuccess Then
                If objEvents IsNot Nothing Then
                    objEvents.AddProgressTextEvent.FireEvent("Data File Financial Year: " & SafeVisibleLogValue(objDataFile.CurrentFinancialYear.ToString))
                    objEvents.AddProgressTextEvent.FireEvent("Data File Last Month in FY: " & SafeVisibleLogValue(objDataFile.LastMonthInFinancialYear.ToString))
                    objEvents.AddProgressTextEvent.FireEvent(objDataFile.DataFileName & " data file connected successfully.")
                End If
                ' Set in both branches, so each pass decides whether the loop repeats.
                bolRetry = False
            Else
                Dim frmConnectionError As New DataFileConnectionErrorDialog(objDataFile, intOpenDataFileConnection, objEvents, bolSilent, intResult, strVersion, strDataFileType, strDataFileName)
                If objEvents IsNot Nothing Then
                    objEvents.CodeEvent.FireEvent(AddressOf frmConnectionError.ShowDialog, Nothing)
                Else
                    frmConnectionError.ShowDialog()
                End If
                ' True from the dialog loops back and opens the same connection object again.
                bolRetry = frmConnectionError.Retry
            End If

        Loop Until bolRetry = False 'That is another reason we love vb.net

        'Close the connection
        objDataFileConnection.CloseConnection()
        objDataFileConnection = Nothing

        'Return success of failure
        Return bolSuccess

    End Function
    ''' <summary>
    ''' Logs connection settings before the check. The LocalServer connection type lists path,
    ''' credentials and driver details, and any other type lists only the DSN. Because of On Error
    ''' Resume Next, a failing property read skips just its own line and the rest of the log is
    ''' still written.
    ''' </summary>
    Private Sub DisplayDataFileConnectionMYOB(objDataFile As DataFile, objEvents As ScrollingProgressEvents)
        'Log details

        On Error Resume Next

        '
        If objEvents IsNot Nothing Then
            objEvents.AddProgressTextEvent.FireEvent("Displaying data file connection.")
            ' Every display method pairs this indent with the Disindent near its end.
            objEvents.IndentProgressTextEvent.FireEvent()

            If objDataFile.MYOBConnectionType.Value = MYOBConnectionTypeEnum.LocalServer Then
                objEvents.AddProgressTextEvent.FireEvent("Type: " & SafeVisibleLogValue(objDataFile.DataFileType.Caption))
                objEvents.AddProgressTextEvent.FireEvent("Path: " & SafeVisibleLogValue(objDataFile.DatafilePath))
                ' The effective path is the local copy, and it can differ from DatafilePath shown
                ' on the line above.
                objEvents.AddProgressTextEvent.FireEvent("Local Copy Path: " & SafeVisibleLogValue(objDataFile.GetEffectiveDataFilePath))
                objEvents.AddProgressTextEvent.FireEvent("User Name: " & SafeVisibleLogValue(objDataFile.UserName))
                ' The password is logged only as "(Specified)" or "(Blank)", never as its value.
                objEvents.AddProgressTextEvent.FireEvent("Password: " & SafeHiddenLogValue(objDataFile.Password))
                objEvents.AddProgressTextEvent.FireEvent("Network Protocol: " & SafeVisibleLogValue(objDataFile.NetworkProtocol))
                objEvents.AddProgressTextEvent.FireEvent("ODBC Driver: " & SafeVisibleLogValue(objDataFile.ODBCDriver))
            Else
                ' The DSN replaces all the LocalServer details for the other connection types.
                objEvents.AddProgressTextEvent.FireEvent("DSN: " & SafeVisibleLogValue(objDataFile.DSN))
            End If

            '
            LogArchiveMethod(objDataFile, objEvents)

            ' Archive details are logged before the indent is closed, so they stay nested under
            ' the connection heading.
            objEvents.DisindentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Finished displaying data file connection.")
        End If
    End Sub
    ''' <summary>
    ''' Logs the type, path, financial year and last month. The "0" format writes the whole number
    ''' with no separators.
    ''' </summary>
    Private Sub DisplayDataFileConnectionMYOBMAC(objDataFile As DataFile, objEvents As ScrollingProgressEvents)
        'Log details

        On Error Resume Next

        If objEvents IsNot Nothing Then
            objEvents.AddProgressTextEvent.FireEvent("Displaying data file connection.")
            objEvents.IndentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Type: " & SafeVisibleLogValue(objDataFile.DataFileType.Caption))
            objEvents.AddProgressTextEvent.FireEvent("Path: " & SafeVisibleLogValue(objDataFile.DatafilePath))
            objEvents.AddProgressTextEvent.FireEvent("Data File Financial Year: " & SafeVisibleLogValue(objDataFile.CurrentFinancialYear.ToString("0")))
            objEvents.AddProgressTextEvent.FireEvent("Data File Last Month in FY: " & SafeVisibleLogValue(objDataFile.LastMonthInFinancialYear.ToString("0")))
            '
            LogArchiveMethod(objDataFile, objEvents)
            '
            objEvents.DisindentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Finished displaying data file connection.")
        End If
        '
    End Sub

    ''' <summary>
    ''' Logs the connection type and path. The server name is added only for ServerUser connections.
    ''' Credentials are logged unless the login type is UseMyAccount, which writes a fixed label and
    ''' no password line.
    ''' </summary>
    Private Sub DisplayDataFileConnectionGALTAREX(objDataFile As DataFile, objEvents As ScrollingProgressEvents)
        'Log details

        On Error Resume Next

        If objEvents IsNot Nothing Then
            objEvents.AddProgressTextEvent.FireEvent("Displaying data file connection.")
            objEvents.IndentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Type: " & SafeVisibleLogValue(objDataFile.DataFileType.Caption))
            objEvents.AddProgressTextEvent.FireEvent("Connection Type: " & SafeVisibleLogValue(objDataFile.GALTAREXConnectionType.ToString))
            objEvents.AddProgressTextEvent.FireEvent("Path: " & SafeVisibleLogValue(objDataFile.DatafilePath))
            ' Other connection types don't use a server name, so none is logged.
            If objDataFile.GALTAREXConnectionType.Value = GALTAREXConnectionTypeEnum.ServerUser Then
                objEvents.AddProgressTextEvent.FireEvent("Server: " & SafeVisibleLogValue(objDataFile.ServerName))
            End If
            Select Case objDataFile.GALTAREXLoginType.Value
                ' This login type shows a fixed label in place of a user name and logs no password
                ' line.
                Case GALTAREXLoginTypeEnum.UseMyAccount
                    objEvents.AddProgressTextEvent.FireEvent("User Name: (MY.MYOB Account)")
                Case Else
                    objEvents.AddProgressTextEvent.FireEvent("User Name: " & SafeVisibleLogValue(objDataFile.UserName))
                    objEvents.AddProgressTextEvent.FireEvent("Password: " & SafeHiddenLogValue(objDataFile.Password))
            End Select
            LogArchiveMethod(objDataFile, objEvents)
            objEvents.DisindentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Finished displaying data file connection.")
        End If
        '
    End Sub
    ''' <summary>
    ''' Logs the connection type, and the path for every connection type except ODBC.
    ''' </summary>
    Private Sub DisplayDataFileConnectionQuickbooks(objDataFile As DataFile, objEvents As ScrollingProgressEvents)
        'Log details

        On Error Resume Next

        If objEvents IsNot Nothing Then
            objEvents.AddProgressTextEvent.FireEvent("Displaying data file connection.")
            objEvents.IndentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Type: " & SafeVisibleLogValue(objDataFile.DataFileType.Caption))
            objEvents.AddProgressTextEvent.FireEvent("Connection Type: " & SafeVisibleLogValue(objDataFile.QuickbooksConnectionType.ToString))
            ' ODBC is the only case that skips the path line. Any other value, including one added
            ' to the enum later, logs the path.
            Select Case objDataFile.QuickbooksConnectionType.value
                Case QuickbooksConnectionTypeEnum.ODBC
                    'No need to log a path here as we are connecting to a running version of quickbooks
                Case Else
                    objEvents.AddProgressTextEvent.FireEvent("Path: " & SafeVisibleLogValue(objDataFile.DatafilePath))
            End Select

            LogArchiveMethod(objDataFile, objEvents)

            objEvents.DisindentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Finished displaying data file connection.")
        End If
        '
    End Sub
    ''' <summary>
    ''' Logs the credential presence for Oath and the tenant ID for OathV2. Any other connection
    ''' type gets only the type and connection-type lines before the archive method.
    ''' </summary>
    Private Sub DisplayDataFileConnectionXero(objDataFile As DataFile, objEvents As ScrollingProgressEvents)
        'Log details

        On Error Resume Next

        If objEvents IsNot Nothing Then
            objEvents.AddProgressTextEvent.FireEvent("Displaying data file connection.")
            objEvents.IndentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Type: " & SafeVisibleLogValue(objDataFile.DataFileType.Caption))
            objEvents.AddProgressTextEvent.FireEvent("Connection Type: " & SafeVisibleLogValue(objDataFile.XeroConnectionType.ToString))
            Select Case objDataFile.XeroConnectionType.Value
                Case XeroConnectionTypeEnum.Oath
                    ' The three Oath values go through SafeHiddenLogValue, so only their presence
                    ' is logged.
                    objEvents.AddProgressTextEvent.FireEvent("Consumer Key: " & SafeHiddenLogValue(objDataFile.XeroAccessToken))
                    objEvents.AddProgressTextEvent.FireEvent("Consumer Secret: " & SafeHiddenLogValue(objDataFile.XeroAccessTokenSecret))
                    objEvents.AddProgressTextEvent.FireEvent("Private Key: " & SafeHiddenLogValue(objDataFile.XeroRsaSha1PrivateKey))
                Case XeroConnectionTypeEnum.OathV2
                    ' The tenant ID is logged in full, unlike the Oath credentials.
                    objEvents.AddProgressTextEvent.FireEvent("Tenant ID: " & SafeVisibleLogValue(objDataFile.XeroTenantID))
            End Select

            LogArchiveMethod(objDataFile, objEvents)

            objEvents.DisindentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Finished displaying data file connection.")
        End If
        '
    End Sub
    ''' <summary>
    ''' Shared by the Sample and Custom types. DatafilePath is logged with the label "Name".
    ''' </summary>
    Private Sub DisplayDataFileConnectionCustomSample(objDataFile As DataFile, objEvents As ScrollingProgressEvents)
        'Log details

        On Error Resume Next

        If objEvents IsNot Nothing Then
            objEvents.AddProgressTextEvent.FireEvent("Displaying data file connection.")
            objEvents.IndentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Type: " & SafeVisibleLogValue(objDataFile.DataFileType.Caption))
            ' Blank values are logged as "(Blank)".
            objEvents.AddProgressTextEvent.FireEvent("Name: " & SafeVisibleLogValue(objDataFile.DatafilePath))

            LogArchiveMethod(objDataFile, objEvents)

            objEvents.DisindentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Finished displaying data file connection.")
        End If
        '
    End Sub
    ''' <summary>
    ''' Logs only the type caption. The archive method is left for the checker to log after a
    ''' successful connection.
    ''' </summary>
    Private Sub DisplayDataFileConnectionOther(objDataFile As DataFile, objEvents As ScrollingProgressEvents)
        'Log details

        On Error Resume Next

        If objEvents IsNot Nothing Then
            objEvents.AddProgressTextEvent.FireEvent("Displaying data file connection.")
            objEvents.IndentProgressTextEvent.FireEvent()
            ' The caption is logged without SafeVisibleLogValue, so a blank caption shows as an
            ' empty value.
            objEvents.AddProgressTextEvent.FireEvent("Type: " & objDataFile.DataFileType.Caption)
            objEvents.DisindentProgressTextEvent.FireEvent()
            objEvents.AddProgressTextEvent.FireEvent("Finished displaying data file connection.")
        End If
        '
    End Sub
    '
    Private Function SafeVisibleLogValue(strValue As String) As String
        ' Keeps a blank value visible in the log as "(Blank)" so it isn't mistaken for a missing
        ' line. A Nothing argument raises on .Length. Inside the display methods, On Error Resume
        ' Next then skips that one log line.
        If strValue.Length > 0 Then
            SafeVisibleLogValue = strValue
        Else
            SafeVisibleLogValue = "(Blank)"
        End If
    End Function
    Private Function SafeHiddenLogValue(strValue As String) As String
        ' Logs only whether a value is present. For example, any non-empty password gives
        ' "(Specified)" and an empty one gives "(Blank)".
        If strValue.Length > 0 Then
            SafeHiddenLogValue = "(Specified)"
        Else
            SafeHiddenLogValue = "(Blank)"
        End If
    End Function
    ''' <summary>
    ''' Logs the historical-data method, then its fixed date and fixed days when those flags are
    ''' set. The two flags are tested separately, so both lines can appear. Nothing is written
    ''' without an events object.
    ''' </summary>
    Private Sub LogArchiveMethod(objDataFile As DataFile, objEvents As ScrollingProgressEvents)
        If objEvents IsNot Nothing Then
            objEvents.AddProgressTextEvent.FireEvent("Get Data Method: " & objDataFile.ArchiveHistoricalDataMethod.ToString)
            If objDataFile.ArchiveHistoricalDataMethod.UseFixedDate = True Then
                ' The "d" format gives the short date pattern of the current culture.
                objEvents.AddProgressTextEvent.FireEvent("Fixed Date: " & objDataFile.ArchiveHistoricalDataMethod.FixedDate.ToString("d"))
            End If
            If objDataFile.ArchiveHistoricalDataMethod.UseFixedDays = True Then
                ' The "0" format writes the day count as a whole number.
                objEvents.AddProgressTextEvent.FireEvent("Fixed Days: " & objDataFile.ArchiveHistoricalDataMethod.FixedDays.ToString("0"))
            End If
        End If
    End Sub

End Class
