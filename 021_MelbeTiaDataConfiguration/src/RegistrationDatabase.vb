' Provides a single shared ADOConnection to the registration database, an Access file in the
' resources configuration folder. Singleton creates the instance on first use, and the private
' constructor prevents any other creation. OpenConnection builds the path and connection string on
' every call before it opens.
Imports MelbeTia.Core.ADO

Public Class RegistrationDatabase : Inherits ADOConnection

    Private Const MELBETIA_REGISTRATION_DATABASE_FILE_NAME As String = "MelbeTia.Registration.mdb"
    Private Const MELBETIA_REGISTRATION_DATABASE_PASSWORD As String = "<REGISTRATION_DATABASE_PASSWORD>"
    Private Shared m_objSingleton As RegistrationDatabase

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The instance is created lazily on the first call, and later calls return that same object,
    ''' so every caller shares one connection state.
    ''' </summary>
    Public Shared Function Singleton() As RegistrationDatabase
        If m_objSingleton Is Nothing Then
            m_objSingleton = New RegistrationDatabase
        End If
        Singleton = m_objSingleton
    End Function

    Public ReadOnly Property Password() As String
        Get
            Password = MELBETIA_REGISTRATION_DATABASE_PASSWORD
        End Get
    End Property 'Password

    Public Overrides Function OpenConnection(Optional ByRef objErrors As ADODB.Errors = Nothing) As Boolean

        Dim strConnectionString As String
        Dim strDBPhysicalPath As String

        Try

            'Get the database path
            strDBPhysicalPath = AppSpaceFileSystem.GetResourcesConfigurationFolder() & MELBETIA_REGISTRATION_DATABASE_FILE_NAME

            'Make sure the file is writeable
            Core.FileSystemWrapper.SetReadonlyStatus(strDBPhysicalPath, False)

            'Create the Access 2003 OLEDB ConnectionString
            strConnectionString = Core.ADO.ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strDBPhysicalPath, MELBETIA_REGISTRATION_DATABASE_PASSWORD)

            'Set the connnection string
            Me.ConnectionString = strConnectionString
            ' Read-write mode is why the file's read-only attribute is cleared beforehand.
            Me.Mode = ADODB.ConnectModeEnum.adModeReadWrite

            ' The base receives Nothing, so the caller's objErrors is not filled in; a failure,
            ' including any exception from the steps above, shows only as a False result.
            OpenConnection = MyBase.OpenConnection(Nothing)

        Catch

            OpenConnection = False

        End Try

    End Function

End Class
