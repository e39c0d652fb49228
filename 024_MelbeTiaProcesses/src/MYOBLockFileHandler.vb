Imports MelbeTia.Core
Imports MelbeTia.Data.Workspace

''' <summary>
''' Handles ".flk" lock files beside data files of type IDs 1 and 2. Every method ignores other data
''' file types.
''' </summary>
Public Class MYOBLockFileHandler
    ' TEMP FIX FOR ACCLIVITY EA/ET/ED REFRESH LATENCY (02-Aug-2016)
    ' Before Extract, ensure no concurrent MYOB Data File EA/ET/ED Databases are accessed by MYOB OSK Connection
    ' Solution is to check for MYOB lock files, ensure all end-user operations are closed, and then delete all lock files

    Private Const MYOB_LOCK_FILE_EXTENSION As String = ".flk"

    Private Const MAXIMUM_CONNECTIONS_COUNT As Integer = 1

    Private m_objDataFiles As DataFiles
    Private m_objDataFilesToWait As SafeDictionary(Of String, DataFile)

    Public Sub New(objDataFiles As DataFiles)
        m_objDataFiles = objDataFiles
        m_objDataFilesToWait = New SafeDictionary(Of String, DataFile)
    End Sub

    Public Function CleanLockFiles() As Boolean
        Dim objDataFile As DataFile
        Dim strFiles() As String
        Dim strFile As String

        Dim bolCleanFiles As Boolean = True

        ' Only data files already read into data warehouses have their lock files removed.
        For Each objDataFile In m_objDataFiles
            If objDataFile.GetDataState.IsReadIntoDataWarehouses Then
                Select Case objDataFile.DataFileType.DataFileTypeID
                    Case 1 To 2

                        strFiles = FileSystemWrapper.GetFiles(FileSystemWrapper.GetFolder(objDataFile.GetEffectiveDataFilePath()), New String() {MYOB_LOCK_FILE_EXTENSION})

                        ' Delete Lock Files
                        For Each strFile In strFiles
                            ' Blank entries returned by GetFiles are skipped, not passed to
                            ' DeleteFile.
                            If strFile.Length > 0 Then
                                FileSystemWrapper.DeleteFile(strFile)
                            End If
                        Next strFile

                        ' Confirm Lock File Deletion
                        If bolCleanFiles Then
                            ' Once any folder still holds a lock file, the result stays False and
                            ' later folders are not re-checked. Their lock files are still
                            ' deleted.
                            strFiles = FileSystemWrapper.GetFiles(FileSystemWrapper.GetFolder(objDataFile.GetEffectiveDataFilePath()), New String() {MYOB_LOCK_FILE_EXTENSION})
                            If strFiles.Length > 0 Then
                                If strFiles(0).Length > 0 Then
                                    bolCleanFiles = False
                                End If
                            End If
                        End If

                End Select
            End If
        Next objDataFile

        Return bolCleanFiles
    End Function

    Public Sub AddDataFileToWait(objDataFile As DataFile)
        Select Case objDataFile.DataFileType.DataFileTypeID
            Case 1 To 2
                ' The key is the lowercased file name, so names that differ only in case share one
                ' entry.
                m_objDataFilesToWait.SafeAdd(objDataFile.DataFileName.ToLower(), objDataFile)
        End Select
    End Sub
    ''' <summary>
    ''' The argument only decides whether to wait at all. The loop then waits on every data file
    ''' queued through AddDataFileToWait. It has no timeout and returns only when none of them has a
    ''' lock file.
    ''' </summary>
    Public Sub WaitForLockFiles(objDataFile As DataFile)
        ' Wait until all connections to each data file are closed ... nothing is accessing the data
        ' Sleep for 1.5 seconds between each polling interval
        ' Do Until all data files to wait for have no lock files remaining
        ' Remove every data file that no longer has lock files remaining from the dictionary

        Dim objDataFilesWithoutLockFiles As List(Of DataFile)
        Dim strFiles As String()
        Dim objDataFileToClean As DataFile

        Select Case objDataFile.DataFileType.DataFileTypeID
            Case 1 To 2
                ' Continue Processing ...
            Case Else
                ' Do Not Process this Data File ...
                Exit Sub
        End Select

        ' With MAXIMUM_CONNECTIONS_COUNT at 1, this runs until the dictionary is empty. An empty
        ' dictionary returns at once, without sleeping.
        Do Until m_objDataFilesToWait.Count < MAXIMUM_CONNECTIONS_COUNT

            ' Sleep for 1.5 seconds between each polling interval
            Threading.Thread.Sleep(1500)

            ' Do Until all data files to wait for have no lock files remaining
            objDataFilesWithoutLockFiles = New List(Of DataFile)
            ' Finished files are removed after this loop, so the dictionary is not changed while
            ' its Values are enumerated.
            For Each objDataFileToClean In m_objDataFilesToWait.Values
                strFiles = FileSystemWrapper.GetFiles(FileSystemWrapper.GetFolder(objDataFileToClean.GetEffectiveDataFilePath()), New String() {MYOB_LOCK_FILE_EXTENSION})
                ' A blank first entry counts as no lock files, matching the check in
                ' CleanLockFiles.
                If strFiles.Length = 0 OrElse strFiles(0).Length = 0 Then
                    objDataFilesWithoutLockFiles.Add(objDataFileToClean)
                End If
            Next objDataFileToClean

            ' Remove every data file that no longer has lock files remaining from the dictionary
            For Each objDataFileToClean In objDataFilesWithoutLockFiles
                m_objDataFilesToWait.Remove(objDataFileToClean.DataFileName.ToLower())
            Next objDataFileToClean

        Loop
    End Sub

End Class
