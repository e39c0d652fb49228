Imports System.String

Imports MelbeTia.Core.ADO
Imports MelbeTia.Core
Public Class SoftwareDatabase : Inherits MelbeTia.Core.ADO.ADOConnection
    'This class is a singleton pattern class that contains all of
    '  the variables and logic required to operate
    '  the software database
    Private Const MELBETIA_SOFTWARE_DATABASE_FILE_NAME As String = "MelbeTia.Software.mdb"
    Private Const MELBETIA_SOFTWARE_DATABASE_PASSWORD As String = "<software-database-password>"

    'This variable contains the one and only instance of the software database, which is controlled
    '  by the software database singleton function
    Private Shared m_objSingleton As SoftwareDatabase

    ''' <summary>
    ''' Private so that Singleton is the only way to obtain an instance.
    ''' </summary>
    Private Sub New()
        MyBase.New()

    End Sub


Shared Function Singleton() As SoftwareDatabase
    ' The first call creates the instance; every later call returns that same object.
    If m_objSingleton Is Nothing Then

        m_objSingleton = New SoftwareDatabase

    End If
    Singleton = m_objSingleton
End Function

    Public ReadOnly Property Password() As String
        Get
            Return MELBETIA_SOFTWARE_DATABASE_PASSWORD

        End Get
    End Property

    Public Overrides Function _
OpenConnection(
                 Optional ByRef objErrors As ADODB.Errors = Nothing) As Boolean

        Dim strSoftwareDatabaseFilePath As String
        Dim strSoftwareDatabaseConnectionString As String

        'Purpose : This function opens a link to the software
        '          resources database using the settings defined in the
        '          base class. The implicit parameter is the object
        '          calling the function

        Try

            ' The folder is joined to the file name directly, so it must end with a path
            ' separator.
            strSoftwareDatabaseFilePath = AppSpaceFileSystem.GetResourcesConfigurationFolder &
                                          MELBETIA_SOFTWARE_DATABASE_FILE_NAME

            'MELBETIA-12 - Ensure database file is writeable
            FileSystemWrapper.SetReadonlyStatus(strSoftwareDatabaseFilePath, False)

            strSoftwareDatabaseConnectionString = _
                ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(
                                                                      strSoftwareDatabaseFilePath,
                                                                      MELBETIA_SOFTWARE_DATABASE_PASSWORD)

            MyBase.ConnectionString = strSoftwareDatabaseConnectionString

            ' The connection is opened for writing, which is why the file's read-only flag is
            ' cleared first.
            MyBase.Mode = ADODB.ConnectModeEnum.adModeReadWrite

            OpenConnection = MyBase.OpenConnection()

        Catch ex As Exception

            ' Any exception, including one from clearing the read-only flag, returns False instead
            ' of propagating.
            OpenConnection = False

        End Try

    End Function

End Class
