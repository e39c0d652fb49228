Option Explicit On
Option Strict Off

Imports MelbeTia.Core.ADO

''' <summary>
''' Compacts an Access file through a local temp folder and reports a CompactDatabaseResultEnum
''' instead of throwing.
''' </summary>
Public Class CompactProcessor
    Public Shared Function CompactDatabase(strSourcePath As String, strDestinationPath As String, strPassword As String) As CompactDatabaseResultEnum
        Dim eResult As CompactDatabaseResultEnum = CompactDatabaseResultEnum.Success

        If Core.FileSystemWrapper.FileExists(strSourcePath) Then

            eResult = InternalCompactDatabase(strSourcePath, strDestinationPath, strPassword)
            ' If compacting fails for any reason, the unchanged source is copied over the
            ' destination and Success is reported, so the destination holds at least an
            ' uncompacted copy. The copy is skipped when IsFileEqual reports the two paths
            ' equal.
            If eResult <> CompactDatabaseResultEnum.Success Then
                'on win8.1 there was a fatal error 08 access violation in DAODBEngine.CompactDatabase
                'apparently the compact process succeeded enough to change the file types in windows shell
                'it will not open in access... but there is backup in the case it failed and corrupted

                If Core.FileSystemWrapper.IsFileEqual(strSourcePath, strDestinationPath) = False Then
                    ' If this copy fails, the original failure code is returned.
                    If Core.FileSystemWrapper.CopyFile(strSourcePath, strDestinationPath, True) = True Then
                        eResult = CompactDatabaseResultEnum.Success
                    End If
                End If
            End If
        Else
            eResult = CompactDatabaseResultEnum.SourceFileNotFound
        End If

        Return eResult
    End Function

    ''' <summary>
    ''' The steps run in a fixed order: clear the lock file, stage a network source locally,
    ''' repair AutoNumber tables, compact into a temp file, then copy to the destination. Any
    ''' exception becomes RuntimeException.
    ''' </summary>
    Private Shared Function InternalCompactDatabase(strSourcePath As String, strDestinationPath As String, strPassword As String) As CompactDatabaseResultEnum
        Dim objDAODBEngineWrapper As DAODBEngineWrapper = Nothing
        Dim objJROJetEngineWrapper As JROJetEngineWrapper = Nothing
        Dim strTempDestinationDirectory As String
        Dim strFinalDestinationDirectory As String
        Dim blnTempSourceCopied As Boolean
        Dim strTempSourcePath As String = Nothing
        Dim strTempDestinationPath As String = Nothing
        Dim blnCompactReturnCode As Boolean
        Dim eReturnCode As CompactDatabaseResultEnum = CompactDatabaseResultEnum.Success
        Dim strLockExtension As String
        Dim strLockFile As String
        Dim strSourceFileExtension As String
        Dim strDestinationFileExtension As String

        Try
            strSourceFileExtension = Core.FileSystemWrapper.GetFileExtension(strSourcePath)
            strDestinationFileExtension = Core.FileSystemWrapper.GetFileExtension(strDestinationPath)

            'source and destination may be different formats...
            If strSourceFileExtension = "accdb" Then
                strLockExtension = ".laccdb"
            Else
                strLockExtension = ".ldb"
            End If

            ' For example, a source named app.accdb gets the lock file app.laccdb and app.mdb
            ' gets app.ldb, both in the source's folder.
            strLockFile = Core.FileSystemWrapper.GetFolder(strSourcePath) & Core.FileSystemWrapper.GetFileNoExtension(strSourcePath) & strLockExtension

            ' A leftover lock file blocks compaction. The delete fails while another process
            ' still holds the file open.
            If Core.FileSystemWrapper.FileExists(strLockFile) Then
                Core.FileSystemWrapper.DeleteFile(strLockFile)
            End If

            ' This is checked again because the delete may not have removed the file. A lock
            ' that survives returns LockFilePresent.
            If Core.FileSystemWrapper.FileExists(strLockFile) = False Then
                'if source db is on fileserver, ole.jet will fail compacting databases >2gb
                '* copy source to local drive temp
                '* compact to temp
                '* copy temp to drivestructure

                strTempDestinationDirectory = Core.FileSystemWrapper.SafeFolder(Core.FileSystemWrapper.GetTempFolder)
                If Core.FileSystemWrapper.FolderExists(strTempDestinationDirectory) = False Then
                    Core.FileSystemWrapper.CreateFolder(strTempDestinationDirectory)
                End If

                If Core.FileSystemWrapper.IsNetworkPath(strSourcePath) Then
                    strTempSourcePath = strTempDestinationDirectory & Core.FileSystemWrapper.GetFileNoExtension(Core.FileSystemWrapper.GetTempFileName) & "." & strSourceFileExtension
                    Core.FileSystemWrapper.CopyFile(strSourcePath, strTempSourcePath, True)
                    ' Marks the temp source copy for deletion once the compact ends.
                    blnTempSourceCopied = True
                Else
                    ' A local source is repaired and compacted in place, so the repair step
                    ' changes the original file.
                    strTempSourcePath = strSourcePath
                    blnTempSourceCopied = False
                End If

                ' Compaction never writes straight to the destination, so a failed compact
                ' leaves the destination untouched for the fallback copy.
                strTempDestinationPath = strTempDestinationDirectory & Core.FileSystemWrapper.GetFileNoExtension(Core.FileSystemWrapper.GetTempFileName) & "." & strDestinationFileExtension

                ' Runs before compacting, on the staged copy when there is one. Its failures
                ' are ignored.
                RepairAutoNumberTables(strTempSourcePath, strPassword, strSourceFileExtension)

                ' .accdb files go through DAO.DBEngine.120 and everything else through
                ' JRO.JetEngine.
                If strSourceFileExtension = "accdb" Then
                    objDAODBEngineWrapper = New DAODBEngineWrapper
                    blnCompactReturnCode = objDAODBEngineWrapper.CompactDatabase(strTempSourcePath, strTempDestinationPath, strPassword)
                Else
                    objJROJetEngineWrapper = New JROJetEngineWrapper
                    blnCompactReturnCode = objJROJetEngineWrapper.CompactDatabase(strTempSourcePath, strTempDestinationPath, strPassword)
                End If

                If blnCompactReturnCode = True Then
                    'if compact succeded, move it to final destination

                    strFinalDestinationDirectory = Core.FileSystemWrapper.GetFolder(strDestinationPath)
                    If Core.FileSystemWrapper.FolderExists(strFinalDestinationDirectory) = False Then
                        Core.FileSystemWrapper.CreateFolder(strFinalDestinationDirectory)
                    End If

                    If blnTempSourceCopied = True Then
                        Core.FileSystemWrapper.DeleteFile(strTempSourcePath)
                    End If

                    ' Overwrites an existing destination file.
                    If Core.FileSystemWrapper.CopyFile(strTempDestinationPath, strDestinationPath, True) = True Then
                        eReturnCode = CompactDatabaseResultEnum.Success
                    Else
                        eReturnCode = CompactDatabaseResultEnum.CompactFailed
                    End If
                    Core.FileSystemWrapper.DeleteFile(strTempDestinationPath)
                Else
                    eReturnCode = CompactDatabaseResultEnum.CompactFailed
                End If
            Else
                eReturnCode = CompactDatabaseResultEnum.LockFilePresent
            End If
        Catch ex As Exception
            eReturnCode = CompactDatabaseResultEnum.RuntimeException
        End Try

        ' Each engine is released in its own Try so that a failure releasing one cannot skip
        ' the other or change the result code.
        Try
            If objJROJetEngineWrapper IsNot Nothing Then
                objJROJetEngineWrapper.Dispose()
                objJROJetEngineWrapper = Nothing
            End If
        Catch ex As Exception
        End Try

        Try
            If objDAODBEngineWrapper IsNot Nothing Then
                objDAODBEngineWrapper.Dispose()
                objDAODBEngineWrapper = Nothing
            End If
        Catch ex As Exception
        End Try

        Try
            If blnTempSourceCopied = True AndAlso strTempSourcePath IsNot Nothing AndAlso Core.FileSystemWrapper.FileExists(strTempSourcePath) Then
                Core.FileSystemWrapper.DeleteFile(strTempSourcePath)
            End If
            If strTempDestinationPath IsNot Nothing AndAlso Core.FileSystemWrapper.FileExists(strTempDestinationPath) Then
                Core.FileSystemWrapper.DeleteFile(strTempDestinationPath)
            End If
        Catch ex As Exception
        End Try

        Return eReturnCode
    End Function

    '''<summary>
    'there is a bug in DAO.Compactdatabase on some tables.  
    'there is additional proprietary info in the structure of the autonumber field definition which baffles compactdatabase.  
    'errors occur like: 
    '     "run-time error '3086' the system tried to convert Variant type 1, '&' to data type 8, 'BadValue"
    ' also on dev002 11-nov-2014 when compacting CL3_asset.mdb 3.7MB

    'in this case, Access can compress and repair and prevent the error on an AutoNumber column... 
    '   basically by copying the structure from the original to a new table.  we think the problem may be the validation text/memo.

    'This call attempts to open the database and fix the problem by calling into the RepairAutoNumberTables in DAOHelper
    'this will be ignored if the repair fails.
    '''</summary>
    Private Shared Sub RepairAutoNumberTables(strTempSourcePath As String, strPassword As String, strSourceFileExtension As String)
        ' Created outside the Try so the connection can still be closed after a failed open or
        ' repair.
        Dim objADOConnection As ADOConnection = New ADOConnection

        Try
            Select Case strSourceFileExtension
                Case "accdb"
                    ' The connection string follows the source extension, matching the engine
                    ' choice in InternalCompactDatabase.
                    objADOConnection.ConnectionString = ConnectionStringWrapper.CreateAccess2007ConnectionString(strTempSourcePath, strPassword)
                Case Else
                    objADOConnection.ConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strTempSourcePath, strPassword)
            End Select

            objADOConnection.OpenConnection()  'does a repairAutoNumber during open

            objADOConnection.RepairAutoNumberTables()
        Catch ex As Exception
            'ignore failure attempting repair
        End Try

        If objADOConnection IsNot Nothing Then
            Try
                objADOConnection.CloseConnection()
                objADOConnection = Nothing
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class

''' <summary>
''' Late-bound wrapper around DAO.DBEngine.120. Option Strict Off is what lets the calls on an
''' Object compile.
''' </summary>
Public Class DAODBEngineWrapper : Implements IDisposable
    Private disposedValue As Boolean    ' To detect redundant calls

    Private m_objDAODBEngine As Object

    ''' <summary>
    ''' The flag is set even when nothing was held, so later calls do nothing. ReleaseComObject
    ''' frees the COM engine without waiting for garbage collection.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If m_objDAODBEngine IsNot Nothing Then
                Runtime.InteropServices.Marshal.ReleaseComObject(m_objDAODBEngine)
                m_objDAODBEngine = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        Try
            ' If the engine cannot be created, the error is swallowed and the field stays
            ' Nothing, which makes CompactDatabase return False.
            m_objDAODBEngine = CreateObject("DAO.DBEngine.120")
        Catch ex As Exception
        End Try
    End Sub

    Public Function CompactDatabase(strSourcePath As String, strDestinationPath As String, strPassword As String) As Boolean
        Dim blnResults As Boolean

        Try
            If m_objDAODBEngine IsNot Nothing Then
                ' The same password opens the source and is applied to the new file. An empty
                ' or missing password compacts without one.
                If strPassword IsNot Nothing AndAlso strPassword.Length > 0 Then
                    m_objDAODBEngine.CompactDatabase(strSourcePath, strDestinationPath, ";pwd=" & strPassword, , ";pwd=" & strPassword)
                Else
                    m_objDAODBEngine.CompactDatabase(strSourcePath, strDestinationPath)
                End If
                ' True only means no exception was thrown.
                blnResults = True
            Else
                'report the object cannot be created
                blnResults = False
            End If
        Catch ex As Exception
            blnResults = False
        End Try

        Return blnResults
    End Function
End Class

''' <summary>
''' Late-bound wrapper around JRO.JetEngine, used for every source that is not .accdb.
''' </summary>
Public Class JROJetEngineWrapper : Implements IDisposable
    Private disposedValue As Boolean    ' To detect redundant calls
    Private m_objJROEngine As Object

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If m_objJROEngine IsNot Nothing Then
                Runtime.InteropServices.Marshal.ReleaseComObject(m_objJROEngine)
                m_objJROEngine = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        Try
            ' Creation errors are swallowed, and a Nothing engine makes CompactDatabase return
            ' False.
            m_objJROEngine = CreateObject("JRO.JetEngine")
        Catch ex As Exception
        End Try
    End Sub

    Public Function CompactDatabase(strSourcePath As String, strDestinationPath As String, strPassword As String) As Boolean
        Dim strSourceConnectionString As String
        Dim strDestinationConnectionString As String

        Dim blnResult As Boolean = False
        Try
            If m_objJROEngine IsNot Nothing Then
                ' Both connection strings are built from the same password.
                strSourceConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strSourcePath, strPassword)
                strDestinationConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strDestinationPath, strPassword)
                ' An empty connection string from the builder yields False without calling the
                ' engine.
                If strSourceConnectionString.Length > 0 And strDestinationConnectionString.Length > 0 And m_objJROEngine IsNot Nothing Then
                    m_objJROEngine.CompactDatabase(strSourceConnectionString, strDestinationConnectionString)

                    blnResult = True
                End If
            Else
                blnResult = False
            End If
        Catch ex As Exception
            blnResult = False
        End Try
        Return blnResult
    End Function

End Class
