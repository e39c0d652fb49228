' Holds the settings for one data warehouse, either an Access database file or a SQL Server or
' MySQL server, and owns the one ADOConnection used to write into it. The warehouse type decides
' most results: GetEffectiveDatabasePath and GetEffectiveFileExtension give a file location only
' for the Access types, GetConnectionString and GetQueryTableConnectionString choose a
' ConnectionStringWrapper builder per type, and the cursor and lock defaults follow the same
' split. OpenConnection builds the connection string on demand and opens the shared connection
' only when it is not already open. CloseConnection and Dispose close that same connection. Copy
' and Clone copy settings field by field but never the connection, so a clone gets its own
' separate connection object.
Imports MelbeTia.Core.ADO
Imports MelbeTia.Core.Xero
Imports MelbeTia.Core

Public Class DataWarehouse
    Implements IDisposable

    Public Const SYSTEM_DATA_WAREHOUSE_BUDGETLINK_DRILLDOWN As String = "BudgetLink Drilldown"
    Public Const SYSTEM_DATA_WAREHOUSE_BUDGETLINK_SALARY_AND_WAGES_BUDGET As String = "BudgetLink Salaries And Wages Budget"
    Public Const SYSTEM_DATA_WAREHOUSE_TIMESHEETLINK As String = "TimesheetLink"

    Public Const SYSTEM_DATA_WAREHOUSE_PASSWORD_DEVELOPER_DEFINED As String = "<DEVELOPER_DEFINED_PASSWORD>"     ' This is created on the fly and not stored with the workspace configuration file
    Public Const SYSTEM_DATA_WAREHOUSE_PASSWORD_NONE As String = ""

    ' Number of records to insert into the recordset when using SQL
    Public Const DATAWAREHOUSE_DEFAULT_MY_SQL_INSERT_RECORD_COUNT As Integer = 500
    ''' <summary>
    ''' The per-type batch sizes used by the DataWarehouseInsertMethod defaults are 500 for SQL
    ''' Server Azure and MySQL, and 75 for both SQL Server and SQL Server Express.
    ''' </summary>
    Public Const DATAWAREHOUSE_DEFAULT_SQL_SERVER_AZURE_INSERT_RECORD_COUNT As Integer = 500
    Public Const DATAWAREHOUSE_DEFAULT_SQL_SERVER_INSERT_RECORD_COUNT As Integer = 75

    Private m_intID As Integer

    Private m_strName As String = ""
    Private m_strDescription As String = ""

    ''' <summary>
    ''' Every path, connection string and cursor decision below switches on this value, and the
    ''' constructor starts it as MSAccess2007.
    ''' </summary>
    Private m_objDataWarehouseType As DataWarehouseType

    ' Local file based databases
    Private m_strDatabasePath As String = ""    ' Could be relative, deprecated
    ''' <summary>
    ''' GetEffectiveDatabasePath prefers this path over DatabasePath when DatabasePath is absolute
    ''' and a file exists at this location.
    ''' </summary>
    Private m_strDatabaseUNCPath As String = ""

    ' ODBC based databases
    Private m_strODBCDriverName As String = ""
    Private m_strServerName As String = ""
    ''' <summary>
    ''' The port is passed only to the MySQL connection strings, converted with ToString; the SQL
    ''' Server builders never receive it.
    ''' </summary>
    Private m_intPortNumber As Integer
    Private m_strDatabaseName As String = ""
    Private m_strUserName As String = ""
    Private m_strPassword As String = ""
    ''' <summary>
    ''' Only the SQL Server connection string builders receive this flag; the Access and MySQL
    ''' strings ignore it.
    ''' </summary>
    Private m_bolUseTrustedConnection As Boolean

    ''' <summary>
    ''' The constructor sets this to Recordset for every type, and that enum constructor leaves
    ''' InsertRecordCount at 0, unlike the type-based defaults in DataWarehouseInsertMethod.
    ''' </summary>
    Private m_objInsertMethod As DataWarehouseInsertMethod
    Private m_bolEnabled As Boolean = True
    Private m_bolLicensed As Boolean = True
    Private m_bolIsSystem As Boolean = False
    Private m_bolIsWorkspace As Boolean = False

    ' Used when writing into the datawarehouse
    Private m_objConnection As New ADOConnection


    Public Sub New()
        m_objDataWarehouseType = New DataWarehouseType(DataWarehouseTypeEnum.MSAccess2007)
        ' A new warehouse is an MSAccess2007 file with Recordset inserts until Copy or the
        ' property setters change it.
        m_objInsertMethod = New DataWarehouseInsertMethod(DataWarehouseInsertMethodEnum.Recordset)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean   ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The connection is closed permanently only on an explicit Dispose; the flag is set either
        ' way, so a second call does nothing.
        If Not Me.disposedValue Then
            If disposing Then
                m_objConnection.CloseConnectionPermanently()
            End If

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

    Public Property ID() As Integer
        Get
            Return m_intID
        End Get
        Set(ByVal Value As Integer)
            m_intID = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property

    Public Property DatabasePath() As String
        Get
            Return m_strDatabasePath
        End Get
        Set(ByVal Value As String)
            m_strDatabasePath = Value
        End Set
    End Property

    Public Property DatabaseUNCPath() As String
        Get
            Return m_strDatabaseUNCPath
        End Get
        Set(ByVal Value As String)
            m_strDatabaseUNCPath = Value
        End Set
    End Property

    Public Function GetEffectiveDatabasePath() As String
        ' Only the two Access types produce a path; every other type returns an empty string.
        Select Case m_objDataWarehouseType.value
            Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007
                Dim strFileName As String = ""

                ' With no stored path, the file is built from the workspace folder, the Name and
                ' the type's extension; for example Name Sales on MSAccess2007 gives the
                ' SafeFolder result followed by Sales.accdb. An empty Name leaves the result
                ' empty.
                If m_strDatabasePath.Length = 0 Then
                    If m_strName.Length > 0 Then
                        ' Append the name property with the appropriate name
                        Dim strFileExtension As String = GetEffectiveFileExtension()

                        ' Make sure path exists
                        strFileName = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetUNCPath(WorkspaceFileSystem.GetActiveWorkspaceFolder)) & m_strName & strFileExtension
                    End If
                ElseIf FileSystemWrapper.IsRelativePath(m_strDatabasePath) Then
                    ' Use current workspace folder + path
                    strFileName = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetUNCPath(WorkspaceFileSystem.GetActiveWorkspaceFolder)) & m_strDatabasePath
                Else
                    ' Path is absolute now or possibly full UNC path

                    ' In V4.3.6 we changed to always store the full path on disk - but some of these 
                    ' paths may nto have been updated. On save, these will now be updated
                    If strFileName.Length = 0 Then
                        ' strFileName is still empty when the absolute branch starts, so the UNC
                        ' path is always tried first and wins if that file exists.
                        If m_strDatabaseUNCPath.Length > 0 Then
                            If FileSystemWrapper.FileExists(m_strDatabaseUNCPath) = True Then
                                strFileName = m_strDatabaseUNCPath
                            End If
                        End If
                    End If

                    If strFileName.Length = 0 Then
                        If m_strDatabasePath.Length > 0 Then
                            ' The stored path is used next, but only when a file exists there.
                            If FileSystemWrapper.FileExists(m_strDatabasePath) = True Then
                                strFileName = m_strDatabasePath
                            End If
                        End If
                    End If

                    ' If there is no file, then use the database path
                    If strFileName.Length = 0 Then
                        ' If neither file exists, the stored path is still returned, so callers
                        ' get a non-empty path for a missing database and can still build a
                        ' connection string from it.
                        strFileName = m_strDatabasePath
                    End If
                End If

                Return strFileName

            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' The extension matches the Access version, and is empty for the server types, which have no
    ''' file.
    ''' </summary>
    Public Function GetEffectiveFileExtension() As String
        ' Append the name property with the appropriate name
        Select Case m_objDataWarehouseType.value
            Case DataWarehouseTypeEnum.MSAccess2003 : Return ".mdb"
            Case DataWarehouseTypeEnum.MSAccess2007 : Return ".accdb"
            Case Else
                Return ""
        End Select
    End Function

    Public Property Description() As String
        Get
            Return m_strDescription
        End Get
        Set(ByVal Value As String)
            m_strDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' The returned object is this warehouse's own instance; callers and Copy change it in place
    ''' rather than replacing it.
    ''' </summary>
    Public ReadOnly Property DataWarehouseType() As DataWarehouseType
        Get
            Return m_objDataWarehouseType
        End Get
    End Property

    Public ReadOnly Property InsertMethod() As DataWarehouseInsertMethod
        Get
            Return m_objInsertMethod
        End Get
    End Property

    Public Property ODBCDriverName() As String
        Get
            Return m_strODBCDriverName
        End Get
        Set(ByVal Value As String)
            m_strODBCDriverName = Value
        End Set
    End Property

    Public Property ServerName() As String
        Get
            Return m_strServerName
        End Get
        Set(ByVal Value As String)
            m_strServerName = Value
        End Set
    End Property

    Public Property PortNumber() As Integer
        Get
            Return m_intPortNumber
        End Get
        Set(ByVal Value As Integer)
            m_intPortNumber = Value
        End Set
    End Property

    Public Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
        Set(ByVal Value As String)
            m_strDatabaseName = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return m_strUserName
        End Get
        Set(ByVal Value As String)
            m_strUserName = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return m_strPassword
        End Get
        Set(ByVal Value As String)
            m_strPassword = Value
        End Set
    End Property

    Public Property UseTrustedConnection() As Boolean
        Get
            Return m_bolUseTrustedConnection
        End Get
        Set(ByVal Value As Boolean)
            m_bolUseTrustedConnection = Value
        End Set
    End Property

    ' 13-11-2007: added Enabled and Licensed flags
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Indicates that this datawarehouse is available to use, but it may not be included
    ''' in the set of currently available datawarehouses
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Public Property Enabled() As Boolean
        Get
            Return m_bolEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_bolEnabled = Value
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Indicates that the workspace owner(s) have purchased access to this datawarehouse
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Public Property Licensed() As Boolean
        Get
            Return m_bolLicensed
        End Get
        Set(ByVal Value As Boolean)
            m_bolLicensed = Value
        End Set
    End Property

    Public Property IsSystem() As Boolean
        Get
            Return m_bolIsSystem
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsSystem = Value
        End Set
    End Property

    Public Property IsWorkspace() As Boolean
        Get
            Return m_bolIsWorkspace
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsWorkspace = Value
        End Set
    End Property

    ''' <summary>
    ''' When the connection is already open, it returns True without rebuilding the string, so
    ''' settings changed after opening take effect only after CloseConnection. An empty string, as
    ''' from an Access warehouse with no path or an unsupported type, skips opening and returns
    ''' False unless the connection was already open.
    ''' </summary>
    Public Function OpenConnection(Optional ByRef objErrors As ADODB.Errors = Nothing) As Boolean
        ' Only open if not already open
        If m_objConnection.IsOpen = False Then
            Dim strConnectionString As String = Me.GetConnectionString

            ' We may have cancelled creating a connection
            If strConnectionString.Length > 0 Then
                m_objConnection.ConnectionString = strConnectionString
                ' Read-write mode is set because this connection is the one used to write into the
                ' warehouse.
                m_objConnection.Mode = ADODB.ConnectModeEnum.adModeReadWrite
                m_objConnection.OpenConnection(objErrors)
            End If
        End If

        Return m_objConnection.IsOpen
    End Function

    ''' <summary>
    ''' This is the same instance that OpenConnection, CloseConnection and Dispose act on.
    ''' </summary>
    Public ReadOnly Property GetConnection() As ADOConnection
        Get
            Return m_objConnection
        End Get
    End Property

    Public ReadOnly Property GetConnectionString() As String
        Get
            Dim strConnectionString As String = ""
            Dim strSourcePath As String = ""

            ' The string is rebuilt from the current fields on every read; nothing is cached.
            Select Case m_objDataWarehouseType.value
                Case DataWarehouseTypeEnum.MSAccess2003
                    ' Make sure relative path exists
                    strSourcePath = Me.GetEffectiveDatabasePath

                    ' An empty path gives an empty string, which OpenConnection treats as nothing
                    ' to open.
                    If strSourcePath.Length > 0 Then
                        strConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strSourcePath, m_strPassword)
                    Else
                        strConnectionString = ""
                    End If

                Case DataWarehouseTypeEnum.MSAccess2007
                    ' Make sure relative path exists
                    strSourcePath = Me.GetEffectiveDatabasePath

                    If strSourcePath.Length > 0 Then
                        strConnectionString = ConnectionStringWrapper.CreateAccess2007ConnectionString(strSourcePath, m_strPassword)
                    Else
                        strConnectionString = ""
                    End If

                Case DataWarehouseTypeEnum.MSSQLServer, DataWarehouseTypeEnum.MSSQLServerAzure, DataWarehouseTypeEnum.MSSQLServerExpress
                    ' A driver name containing a space goes to CreateSQLServerConnectionString,
                    ' and one with no space goes to the OLE DB builder; for example a two-word
                    ' driver name takes the first branch, a one-word name the second.
                    If m_strODBCDriverName.IndexOf(" ") >= 0 Then
                        strConnectionString = ConnectionStringWrapper.CreateSQLServerConnectionString(m_strODBCDriverName, m_strServerName, m_strDatabaseName, m_strUserName, m_strPassword, m_bolUseTrustedConnection)
                    Else
                        strConnectionString = ConnectionStringWrapper.CreateSQLServerOLEDBConnectionString(m_strODBCDriverName, m_strServerName, m_strDatabaseName, m_strUserName, m_strPassword, m_bolUseTrustedConnection)
                    End If

                Case DataWarehouseTypeEnum.MySQL
                    ' The last argument is False here and True in GetQueryTableConnectionString,
                    ' the only difference between the two MySQL strings.
                    strConnectionString = ConnectionStringWrapper.CreateMySQLODBCConnectionString(m_strODBCDriverName, m_strServerName, m_intPortNumber.ToString, m_strDatabaseName, m_strUserName, m_strPassword, False)

                Case Else
                    strConnectionString = ""
            End Select

            Return strConnectionString
        End Get
    End Property

    Public ReadOnly Property GetQueryTableConnectionString() As String
        Get
            ' Unlike GetConnectionString, the Access cases here pass GetEffectiveDatabasePath to
            ' the builder even when it is empty, and every SQL Server variant passes an empty
            ' string as the first builder argument.
            Select Case m_objDataWarehouseType.value
                Case DataWarehouseTypeEnum.MSAccess2003
                    Return ConnectionStringWrapper.CreateAccess2003QueryTableConnectionString(GetEffectiveDatabasePath, m_strPassword)
                Case DataWarehouseTypeEnum.MSAccess2007
                    Return ConnectionStringWrapper.CreateAccess2007QueryTableConnectionString(GetEffectiveDatabasePath, m_strPassword)
                Case DataWarehouseTypeEnum.MSSQLServer, DataWarehouseTypeEnum.MSSQLServerAzure, DataWarehouseTypeEnum.MSSQLServerExpress
                    Return ConnectionStringWrapper.CreateSQLServerQueryTableConnectionString("", m_strODBCDriverName, m_strServerName, m_strDatabaseName, m_strUserName, m_strPassword, m_bolUseTrustedConnection)
                Case DataWarehouseTypeEnum.MySQL
                    Return ConnectionStringWrapper.CreateMySQLODBCConnectionString(m_strODBCDriverName, m_strServerName, m_intPortNumber.ToString, m_strDatabaseName, m_strUserName, m_strPassword, True)

                Case Else
                    Return ""
            End Select
        End Get
    End Property

    Public Sub CloseConnection()
        ' This uses CloseConnection, whereas Dispose calls CloseConnectionPermanently on the same
        ' object.
        If Not m_objConnection Is Nothing Then m_objConnection.CloseConnection()
    End Sub

    Public Function GetDefaultCursorLocation() As ADODB.CursorLocationEnum
        ' Access files use server-side cursors; the SQL Server variants and MySQL use client-side
        ' cursors, and an unknown type falls back to the Access setting.
        Select Case m_objDataWarehouseType.value
            Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007 : Return ADODB.CursorLocationEnum.adUseServer
            Case DataWarehouseTypeEnum.MSSQLServer, DataWarehouseTypeEnum.MSSQLServerAzure, DataWarehouseTypeEnum.MSSQLServerExpress : Return ADODB.CursorLocationEnum.adUseClient
            Case DataWarehouseTypeEnum.MySQL : Return ADODB.CursorLocationEnum.adUseClient
            Case Else
                Return ADODB.CursorLocationEnum.adUseServer
        End Select
    End Function

    Public Function GetDefaultLockType() As ADODB.LockTypeEnum
        ' The locking follows the cursor split: pessimistic locks for Access and unknown types,
        ' batch optimistic locks for the server types.
        Select Case m_objDataWarehouseType.value
            Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007 : Return ADODB.LockTypeEnum.adLockPessimistic
            Case DataWarehouseTypeEnum.MSSQLServer, DataWarehouseTypeEnum.MSSQLServerAzure, DataWarehouseTypeEnum.MSSQLServerExpress : Return ADODB.LockTypeEnum.adLockBatchOptimistic
            Case DataWarehouseTypeEnum.MySQL : Return ADODB.LockTypeEnum.adLockBatchOptimistic
            Case Else
                Return ADODB.LockTypeEnum.adLockPessimistic
        End Select
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Indicates if this datawarehouse contains information from the specified table
    ''' </summary>
    ''' <param name="objTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Public Function OwnsTable(ByVal objTable As Configuration.Table) As Boolean
        ' Either check may make it True: the Name, or DatabasePath without its extension, equals
        ' the table's SystemDataWarehouseName ignoring case. For example, Name Sales and a
        ' SystemDataWarehouseName of SALES gives True at the first check.
        Try
            OwnsTable = False

            ' We only define this particular table is in this datawarehouse if the path has
            ' the same name as the [normalised table name]

            ' Check 1) NAME
            If OwnsTable = False Then
                ' Variant 1: upgraded from older versions - no extension defined - file based only
                OwnsTable = (String.Compare(m_strName, objTable.SystemDataWarehouseName, True) = 0)
            End If

            ' Check 2) FULL PATH
            If OwnsTable = False Then
                ' The path check runs only when a path is stored, so a warehouse located only by
                ' Name depends on the first check alone.
                If m_strDatabasePath.Length > 0 Then
                    OwnsTable = (String.Compare(FileSystemWrapper.GetFileNoExtension(m_strDatabasePath), objTable.SystemDataWarehouseName, True) = 0)

                End If
            End If
        Catch ex As Exception
            ' If a unc path is long and there are permissions issues exceptions can be thrown. Ignore.
            OwnsTable = False
        End Try
    End Function

    Public Sub Copy(ByVal o As DataWarehouse)
        ID = o.ID
        Name = o.Name
        Description = o.Description
        ' The type and insert method are copied into this warehouse's own objects, so the two
        ' warehouses never share them; the connection is left untouched.
        Me.DataWarehouseType.Copy(o.DataWarehouseType)

        DatabasePath = o.DatabasePath
        DatabaseUNCPath = o.DatabaseUNCPath

        ODBCDriverName = o.ODBCDriverName
        ServerName = o.ServerName
        PortNumber = o.PortNumber
        DatabaseName = o.DatabaseName
        UserName = o.UserName
        Password = o.Password
        UseTrustedConnection = o.UseTrustedConnection

        InsertMethod.Copy(o.InsertMethod)
        Enabled = o.Enabled
        Licensed = o.Licensed
        IsSystem = o.IsSystem
        IsWorkspace = o.IsWorkspace
    End Sub

    Public Function Clone() As DataWarehouse
        ' The new warehouse starts with constructor defaults and a fresh connection, and Copy then
        ' overwrites every setting from this one.
        Dim objCopy As New DataWarehouse
        objCopy.Copy(Me)
        Return objCopy
    End Function

End Class
