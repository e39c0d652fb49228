Imports MelbeTia.Core
Imports MelbeTia.Core.ADO

''' <summary>
''' Single shared connection object for the active workspace's database, the file
''' "MelbeTia Workspace.mdb" in the active workspace's folder. Instances come only from Singleton.
''' </summary>
Public Class WorkspaceDatabase
    Inherits ADOConnection

    Public Const WORKSPACE_DATABASE_FILE_NAME As String = "MelbeTia Workspace.mdb"
    Private Const WORKSPACE_DATABASE_PASSWORD As String = ""

    Private Shared m_objSingleton As WorkspaceDatabase

    Private Sub New()
        MyBase.New()
    End Sub

    Public Shared Function Singleton() As WorkspaceDatabase
        If m_objSingleton Is Nothing Then m_objSingleton = New WorkspaceDatabase
        Return m_objSingleton
    End Function

    ''' <summary>
    ''' The folder is looked up on every open, so a change of active workspace takes effect at
    ''' the next open.
    ''' </summary>
    Public Overrides Function OpenConnection(Optional ByRef objErrors As ADODB.Errors = Nothing) As Boolean
        Dim strDatabaseFileName As String
        Try
            strDatabaseFileName = WorkspaceFileSystem.GetActiveWorkspaceFolder() & WORKSPACE_DATABASE_FILE_NAME
            FileSystemWrapper.SetReadonlyStatus(strDatabaseFileName, False)
            MyBase.ConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strDatabaseFileName, WORKSPACE_DATABASE_PASSWORD)
            MyBase.Mode = ADODB.ConnectModeEnum.adModeReadWrite
            Return MyBase.OpenConnection(objErrors)
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
