' Opens a password-protected Access database file through ADO. The path and the built-in password
' are fixed at construction. OpenConnection overrides the base connection and tries the built-in
' password first, then an empty password. Password exposes whichever password was last tried, so
' after a successful open it reports the one that worked.
Imports MelbeTia.Core.ADO
Imports MelbeTia.Core.FileSystemWrapper
Imports ADODB

Public Class DataFileInterfaceConnection
    Inherits ADOConnection

    Public Const SYSTEM_PASSWORD_DATABASE_INTERFACE = "YOUR_DATABASE_PASSWORD"
    Private m_strPath As String
    Private m_strPassword As String

    Public Sub New(ByVal strPath As String)

        m_strPath = strPath

        m_strPassword = SYSTEM_PASSWORD_DATABASE_INTERFACE

    End Sub

    Public ReadOnly Property Password As String
        Get
            Return m_strPassword
        End Get
    End Property

    ''' <summary>
    ''' Returns False if the file is missing. It also returns False if both connection attempts fail
    ''' or any exception is raised. objErrors is handed to the base OpenConnection, which can report
    ''' the failure detail.
    ''' </summary>
    Public Overrides Function OpenConnection(Optional ByRef objErrors As Errors = Nothing) As Boolean
        Dim strConnectionString As String
        Dim bolSuccess As Boolean

        bolSuccess = False

        Try

            ' Check the file exists
            If FileExists(m_strPath) Then

                ' Runs before either connection attempt, so any change to the file's read-only
                ' status is already in place when the exclusive open is tried.
                SetReadonlyStatus(m_strPath, False)

                ' Read with the input password 
                If Not bolSuccess Then
                    m_strPassword = SYSTEM_PASSWORD_DATABASE_INTERFACE
                    ' Set up the connection string 
                    strConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(m_strPath, m_strPassword)
                    ' Connect to the database 
                    Me.ConnectionString = strConnectionString
                    ' Requests exclusive access. The second attempt below does not reset Mode, so
                    ' it is also made in this exclusive mode.
                    Me.Mode = ADODB.ConnectModeEnum.adModeShareExclusive
                    bolSuccess = MyBase.OpenConnection(objErrors)
                End If

                ' Fallback: if the built-in password is rejected, a second attempt is made with an
                ' empty password, and m_strPassword keeps that value.
                If Not bolSuccess Then
                    m_strPassword = ""
                    ' Set up the connection string 
                    strConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(m_strPath, m_strPassword)
                    ' Connect to the database 
                    Me.ConnectionString = strConnectionString
                    bolSuccess = MyBase.OpenConnection(objErrors)
                End If

            End If

        Catch ex As Exception
            ' Any exception, including one from SetReadonlyStatus or the connection-string
            ' builder, becomes a plain False with no message shown.
            bolSuccess = False
        End Try

        Return bolSuccess

    End Function

End Class
