' Provides one shared ADO connection to the Access configuration database kept in the resources
' configuration folder. The constructor is private, and Singleton creates the instance on first
' use. OpenConnection rebuilds the password-protected OLE DB connection string on every call,
' clears the file's read-only flag and opens the database in read-write mode.
Imports MelbeTia.Core
Imports MelbeTia.Core.ADO
Imports ADODB

Public Class ConfigDatabase
    Inherits ADOConnection

    Private Const MELBETIA_CONFIG_DATABASE_FILE_NAME As String = "MelbeTia.Configuration.mdb"
    Private Const MELBETIA_CONFIG_DATABASE_PASSWORD As String = "YOUR_CONFIG_DATABASE_PASSWORD"

    Private Shared m_objSingleton As ConfigDatabase
    Private Sub New()
        MyBase.New()
    End Sub
    Public Shared Function Singleton() As ConfigDatabase
        ' Every caller receives the same object, so a CloseConnection by one caller closes the
        ' connection for all of them.
        If m_objSingleton Is Nothing Then m_objSingleton = New ConfigDatabase
        Return m_objSingleton
    End Function

    Public ReadOnly Property Password() As String
        Get
            Return MELBETIA_CONFIG_DATABASE_PASSWORD
        End Get
    End Property

    Public Overrides Function OpenConnection(Optional ByRef objErrors As ADODB.Errors = Nothing) As Boolean
        Dim strConnectionString As String
        Try
            Dim strAccess2003DatabaseFileName As String = AppSpaceFileSystem.GetResourcesConfigurationFolder() & MELBETIA_CONFIG_DATABASE_FILE_NAME
            ' The read-only attribute is cleared first so the read-write open that follows can
            ' succeed on a copied or protected file.
            FileSystemWrapper.SetReadonlyStatus(strAccess2003DatabaseFileName, False)
            strConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strAccess2003DatabaseFileName, MELBETIA_CONFIG_DATABASE_PASSWORD)
            MyBase.ConnectionString = strConnectionString
            MyBase.Mode = ADODB.ConnectModeEnum.adModeReadWrite
            ' Any exception while building or opening the connection becomes a False result
            ' instead of an error passed to the caller.
            Return MyBase.OpenConnection(objErrors)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
