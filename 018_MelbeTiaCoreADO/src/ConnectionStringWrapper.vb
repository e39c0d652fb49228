Imports System.IO

''' <summary>
''' Every builder joins its arguments into the string as given, with no quoting, so a value holding
''' ';' changes which keys the string carries.
''' </summary>
Public Class ConnectionStringWrapper

    'Constants for property strings used in connection string creation
    Private Const JET_PROPERTY_MAX_LOCKS_PER_FILE_NAME = "Jet OLEDB:Max Locks Per File"
    Private Const JET_PROPERTY_MAX_LOCKS_PER_FILE_VALUE = 100000
    Private Const JET_PROPERTY_MAX_LOCKS_PER_FILE_MAXIMUM = 2000000

    ''' <summary>
    ''' These defaults stand in whenever the caller's IDENTIFY_BY or INSERT_TYPE is not one of the
    ''' values the Select Case blocks recognise.
    ''' </summary>
    Private Const DEFAULT_MYOB_IDENTIFY_BY_VALUE As String = "CARD_ID"
    Private Const DEFAULT_MYOB_INSERT_TYPE_VALUE As String = "UPDATE_DUPLICATES"

    Public Shared Function CreateAccess2003ConnectionStringForDSN() As String
        Return "DSN=MS Access Database" & vbNullChar
    End Function

    ''' <summary>
    ''' Returns the ACE 12.0 string from CreateAccess2007ConnectionString when bolUseJet ends True.
    ''' Otherwise it returns a Jet 4.0 string.
    ''' </summary>
    Public Shared Function CreateAccess2003OLEDBConnectionString(strDatabase As String, strPassword As String) As String

        Dim bolUseJet As Boolean

        'Executes in 32 and 64 bit Applications
        If Environment.Is64BitProcess = True Then
            bolUseJet = True
        Else
            bolUseJet = False
        End If

        'If not being dealt with by the excution environment then make sure it is treated correctly
        If bolUseJet = False Then
            'We are in 32 bit mode (checked previously) but treat this database as though we are in 64 bit (as it is likely to be 2007 accdb)
            Select Case FileSystemWrapper.GetFileExtension(strDatabase)
                Case "ACCDB"
                    bolUseJet = True
            End Select
        End If

        '[Jet OLEDB:Engine Type=5]. This setting is required to switch between Access 97 and later Access versions. Use "4" for Access 97, "5" for Access 2000, "6" for Access 2003, or "6" for Access XP. Access 2007 (.accdb) requires the Microsoft Office 12.0 Access Database Engine OLE DB Provider.

        If bolUseJet = True Then
            Return CreateAccess2007ConnectionString(strDatabase, strPassword)
        Else
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDatabase & ";User ID=;Jet OLEDB:Database Password=" & strPassword & ";Jet OLEDB:Engine Type=5;"
        End If

    End Function

    ''' <summary>
    ''' Uses the same provider choice as CreateAccess2003OLEDBConnectionString, but builds the Excel
    ''' QueryTable form, prefixed with "ODBC;" or "OLEDB;".
    ''' </summary>
    Public Shared Function CreateAccess2003QueryTableConnectionString(strPath As String, strPassword As String) As String

        Dim bolUseJet As Boolean

        'Executes in 32 and 64 bit Applications
        If Environment.Is64BitProcess = True Then
            bolUseJet = True
        Else
            bolUseJet = False
        End If

        'If not being dealt with by the excution environment then make sure it is treated correctly
        If bolUseJet = False Then
            'We are in 32 bit mode (checked previously) but treat this database as though we are in 64 bit (as it is likely to be 2007 accdb)
            Select Case FileSystemWrapper.GetFileExtension(strPath)
                Case "ACCDB"
                    bolUseJet = True
            End Select
        End If

        If bolUseJet = True Then
            Return CreateAccess2007QueryTableConnectionString(strPath, strPassword)
        Else
            ' The leading "ODBC;" marks this as an ODBC source for a QueryTable, and the database
            ' path goes in DBQ, which ParseDatabasePathFromConnectionString reads back.
            Return "ODBC;DSN=MS Access Database" & ";DBQ=" & strPath & ";UID=admin;PWD=" & strPassword & ";Mode=Read;Jet OLEDB:Database Locking Mode=0;"
        End If

    End Function

    Public Shared Function CreateAccess2007QueryTableConnectionString(strPath As String, strPassword As String) As String

        ' Mode=Read opens the file read-only for the QueryTable.
        Return "OLEDB;Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strPath & ";User ID=;Jet OLEDB:Database Password=" & strPassword & ";Jet OLEDB:Engine Type=6;Mode=Read;Jet OLEDB:Database Locking Mode=0;"

    End Function

    ''' <summary>
    ''' Creates a 2007 specific connection string for passing to MS ADO's Connection Object
    ''' </summary>
    ''' <param name="strDatabase"></param>
    ''' <param name="strPassword"></param>
    Public Shared Function CreateAccess2007ConnectionString(strDatabase As String, strPassword As String) As String

        ' This string ends without ';', so anything appended to it must add one first.
        Return "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strDatabase & ";User ID=;Jet OLEDB:Database Password=" & strPassword & ";Jet OLEDB:Engine Type=6"

    End Function

    ''' <summary>
    ''' Creates a 2010 specific connection string for passing to MS ADO's Connection Object
    ''' </summary>
    ''' <param name="strDatabase"></param>
    ''' <param name="strPassword"></param>
    Public Shared Function CreateAccess2010ConnectionString(strDatabase As String, strPassword As String) As String

        ' Uses ACE 14.0 with Engine Type=7, and like the 12.0 form it has no trailing ';'.
        Return "Provider=Microsoft.ACE.OLEDB.14.0;Data Source=" & strDatabase & ";User ID=;Jet OLEDB:Database Password=" & strPassword & ";Jet OLEDB:Engine Type=7"

    End Function

    ''' <summary>
    ''' Fixes the provider to SQLOLEDB and adds no encryption keys. The overload below takes the
    ''' provider as an argument and always adds them.
    ''' </summary>
    Public Shared Function CreateSQLServerOLEDBConnectionString(strServer As String, strDatabase As String, strUserName As String, strPassword As String, bolUseTrustedConnection As Boolean) As String

        'OLEDB connection string. Currently used as using the UDL to maintain the connection trips up performance

        If bolUseTrustedConnection = True Then
            ' With a trusted connection the user name and password are ignored.
            Return "Provider=SQLOLEDB;Data Source=" & strServer & ";Initial Catalog=" & strDatabase & ";Integrated Security=SSPI;Persist Security Info=True;"
        Else
            Return "Provider=SQLOLEDB;Data Source=" & strServer & ";Initial Catalog=" & strDatabase & ";Persist Security Info=True;User ID=" & strUserName & ";Password=" & strPassword & ";"
        End If

    End Function

    ''' <summary>
    ''' The "tcp:" prefix forces TCP. Encrypt=True with TrustServerCertificate=False requires the
    ''' server certificate to validate, and MARS is on.
    ''' </summary>
    Public Shared Function CreateADONETSQLServerConnectionString(strServer As String, strDatabase As String, strUserName As String, strPassword As String, bolAsynchronous As Boolean) As String

        'Connection string for use with ADO.Net SqlClient

        Dim strReturn As String = "Server=tcp:" & strServer & ";Initial Catalog=" & strDatabase & ";Persist Security Info=False;User ID=" & strUserName & ";Password=" & strPassword & ";Encrypt=True;TrustServerCertificate=False;MultipleActiveResultSets=true;"

        If bolAsynchronous = True Then
            strReturn = strReturn & "Asynchronous Processing=true;"
        End If

        Return strReturn

    End Function

    ''' <summary>
    ''' The doubled quotes put "Active Directory Password" inside literal double quotes. MARS is off
    ''' here, unlike the builder above.
    ''' </summary>
    Public Shared Function CreateADONETSQLServerActiveDirectoryConnectionString(strServer As String, strDatabase As String, strUserName As String, strPassword As String) As String

        Return "Server=tcp:" & strServer & ";Initial Catalog=" & strDatabase & ";Persist Security Info=False;User ID=" & strUserName & ";Password=" & strPassword & ";MultipleActiveResultSets=False;Encrypt=True;TrustServerCertificate=False;Authentication=""Active Directory Password"";"

    End Function

    ''' <summary>Creates a QueryTable specific connection string to the supplied SQL database credentails as an ODBC Connection in Excel designer Query Tables</summary>
    ''' <param name="strDSN">DSN of connection</param>
    ''' <param name="strDriver">When passed will used an entry from the driver catalogue (predefined by constant) over a DSN</param>
    ''' <param name="strServer">Server connection string will address</param>
    ''' <param name="strDatabase">Databse we are connecting to</param>
    ''' <param name="strUserName">Username to access server</param>
    ''' <param name="strPassword">Password to authenticate user</param>
    ''' <param name="bolUseTrustedConnection">Indicates if we are using SSPI or not</param>
    ''' <remarks></remarks>

    Public Shared Function CreateSQLServerQueryTableConnectionString(strDSN As String, strDriver As String, strServer As String, strDatabase As String, strUserName As String, strPassword As String, bolUseTrustedConnection As Boolean) As String

        ' strDSN must not be Nothing. Any non-empty DSN wins, and the driver, server and database
        ' are then ignored.
        If strDSN.Length > 0 Then
            Return CreateSQLServerQueryTableConnectionStringDSN(strDSN, strUserName, strPassword, bolUseTrustedConnection)
        Else
            Return CreateSQLServerQueryTableConnectionStringNonDSN(strDriver, strServer, strDatabase, strUserName, strPassword, bolUseTrustedConnection)
        End If

    End Function

    ''' <summary>
    ''' The DSN supplies the driver, server and database, so only the security part is added.
    ''' </summary>
    Public Shared Function CreateSQLServerQueryTableConnectionStringDSN(strDSN As String, strUserName As String, strPassword As String, bolUseTrustedConnection As Boolean) As String

        Dim strReturn As String = ""
        strReturn = strReturn & "ODBC;DSN=" & strDSN & ";"

        'Security options
        If bolUseTrustedConnection = True Then

            strReturn = strReturn & "Trusted_Connection=Yes;"

        Else

            strReturn = strReturn & "UID=" & strUserName & ";PWD=" & strPassword & ";"

        End If

        Return strReturn

    End Function

    Public Shared Function CreateSQLServerQueryTableConnectionStringNonDSN(strDriver As String, strServer As String, strDatabase As String, strUserName As String, strPassword As String, bolUseTrustedConnection As Boolean) As String

        'ODBC Strings for DSN-less access

        strDriver = SafeODBCDriver(strDriver)

        Dim strReturn As String = "ODBC;"

        strReturn = strReturn & "Driver=" & strDriver & ";"
        strReturn = strReturn & "Server=" & strServer & ";"
        strReturn = strReturn & "Database=" & strDatabase & ";"

        If bolUseTrustedConnection = True Then

            strReturn = strReturn & "Trusted_Connection=Yes;"

        Else

            strReturn = strReturn & "UID=" & strUserName & ";PWD=" & strPassword & ";"

        End If

        Return strReturn

    End Function

    ''' <summary>
    ''' Same output as CreateSQLServerQueryTableConnectionStringNonDSN, minus the "ODBC;" QueryTable
    ''' prefix.
    ''' </summary>
    Public Shared Function CreateSQLServerConnectionString(strDriver As String, strServer As String, strDatabase As String, strUserName As String, strPassword As String, bolUseTrustedConnection As Boolean) As String

        strDriver = SafeODBCDriver(strDriver)

        Dim strReturn As String = ""

        strReturn = strReturn & "Driver=" & strDriver & ";"
        strReturn = strReturn & "Server=" & strServer & ";"
        strReturn = strReturn & "Database=" & strDatabase & ";"

        If bolUseTrustedConnection = True Then

            strReturn = strReturn & "Trusted_Connection=Yes;"

        Else

            strReturn = strReturn & "UID=" & strUserName & ";PWD=" & strPassword & ";"

        End If

        Return strReturn

    End Function

    ''' <summary>
    ''' strProvider is used exactly as passed, with no brace handling. The encryption keys below are
    ''' added in both security modes.
    ''' </summary>
    Public Shared Function CreateSQLServerOLEDBConnectionString(strProvider As String, strServer As String, strDatabase As String, strUserName As String, strPassword As String, bolUseTrustedConnection As Boolean) As String

        'OLEDB connection string. Currently used as using the UDL to maintain the connection trips up performance

        Dim strReturn As String = ""

        strReturn = strReturn & "Provider=" & strProvider & ";"
        strReturn = strReturn & "Data Source=" & strServer & ";"
        strReturn = strReturn & "Initial Catalog=" & strDatabase & ";"
        strReturn = strReturn & "Persist Security Info=True;"

        If bolUseTrustedConnection = True Then

            'Set to integrated security and called via trustedconnection method so will always use SSPI for trusted Connection
            strReturn = strReturn & "Integrated Security=SSPI;"

        Else

            strReturn = strReturn & "User ID=" & strUserName & ";Password=" & strPassword & ";"

        End If

        strReturn = strReturn & "Trust Server Certificate=True;Use Encryption for Data=True;"

        Return strReturn

    End Function

    ''' <summary>
    ''' KEY gets a value only when writing or when bolUseKey is set, and is left empty otherwise.
    ''' For read-only access the path is cleared, so the write options block is never added.
    ''' </summary>
    Public Shared Function CreateMYOBConnectionString(strDatabase As String, strUserName As String, strPassword As String, strNetworkProtocol As String, strODBCDriver As String, bolUseKey As Boolean, bolAllowWrite As Boolean, strIdentifyBy As String, strInsertType As String, strExePath As String) As String

        Dim strKey As String

        If bolAllowWrite = True Or bolUseKey = True Then
            strKey = "YOUR_ODBC_DRIVER_KEY"
        Else
            strKey = ""
        End If

        Dim strAccessType As String

        If bolAllowWrite = False Then
            'Only want to read from database
            strAccessType = "READ"
            strExePath = ""
        Else
            strAccessType = "READ_WRITE"
        End If

        Dim strDialog As String
        Dim strConnectionString As String

        ' Only the three listed values pass through. Anything else, including Nothing or an empty
        ' string, becomes CARD_ID.
        Select Case strIdentifyBy
            Case DEFAULT_MYOB_IDENTIFY_BY_VALUE
                strIdentifyBy = DEFAULT_MYOB_IDENTIFY_BY_VALUE
            Case "CARD_NAME"
                strIdentifyBy = "CARD_NAME"
            Case "RECORD_ID"
                strIdentifyBy = "RECORD_ID"
            Case Else
                strIdentifyBy = DEFAULT_MYOB_IDENTIFY_BY_VALUE
        End Select

        ' Only the three listed values pass through. Anything else becomes UPDATE_DUPLICATES.
        Select Case strInsertType
            Case "REJECT_DUPLICATES"
                strInsertType = "REJECT_DUPLICATES"
            Case DEFAULT_MYOB_INSERT_TYPE_VALUE
                strInsertType = DEFAULT_MYOB_INSERT_TYPE_VALUE
            Case "ADD_DUPLICATES"
                strInsertType = "ADD_DUPLICATES"
            Case Else
                strInsertType = DEFAULT_MYOB_INSERT_TYPE_VALUE
        End Select

        ' strUserName and strPassword must not be Nothing. If either holds text, the driver is
        ' told not to prompt. If both are empty, it may show its own login dialog.
        If strUserName.Length > 0 Or strPassword.Length > 0 Then
            strDialog = "DRIVER_NOPROMPT"
        Else
            strDialog = "DRIVER_PROMPT"
        End If

        ' The braces are added here, so strODBCDriver must be passed without them, unlike the
        ' builders that call SafeODBCDriver.
        strConnectionString = "Driver={" & strODBCDriver & "};Database=" & strDatabase & ";TYPE=MYOB;UID=" & strUserName & ";PWD=" & strPassword & ";KEY=" & strKey & ";ACCESS_TYPE=" & strAccessType & ";DRIVER_COMPLETION=" & strDialog & ";SQL_LOGIN_TIMEOUT=60;NETWORK_PROTOCOL=" & strNetworkProtocol & ";"

        ' IDENTIFY_BY and INSERT_TYPE are written only with a host path, which means only for
        ' write access with a non-empty strExePath.
        If strExePath.Length > 0 Then
            strConnectionString = strConnectionString & "HOST_EXE_PATH=" & strExePath & ";SQL_ATTR_AUTOCOMMIT=0;SUPPRESS_WARNINGS=TRUE;IDENTIFY_BY=" & strIdentifyBy & ";INSERT_TYPE=" & strInsertType & ";"
        End If

        Return strConnectionString

    End Function

    ''' <summary>
    ''' The DSN supplies the driver, credentials and key. strExePath only gates the write options
    ''' and is never written itself.
    ''' </summary>
    Public Shared Function CreateMYOBConnectionStringDSN(strDSN As String, bolAllowWrite As Boolean, strIdentifyBy As String, strInsertType As String, strExePath As String) As String

        Dim strAccessType As String

        If bolAllowWrite = False Then
            'Only want to read from database
            strAccessType = "READ"
            strExePath = ""
        Else
            strAccessType = "READ_WRITE"
        End If

        Dim strConnectionString As String

        Select Case strIdentifyBy
            Case DEFAULT_MYOB_IDENTIFY_BY_VALUE
                strIdentifyBy = DEFAULT_MYOB_IDENTIFY_BY_VALUE
            Case "CARD_NAME"
                strIdentifyBy = "CARD_NAME"
            Case "RECORD_ID"
                strIdentifyBy = "RECORD_ID"
            Case Else
                strIdentifyBy = DEFAULT_MYOB_IDENTIFY_BY_VALUE
        End Select

        Select Case strInsertType
            Case "REJECT_DUPLICATES"
                strInsertType = "REJECT_DUPLICATES"
            Case DEFAULT_MYOB_INSERT_TYPE_VALUE
                strInsertType = DEFAULT_MYOB_INSERT_TYPE_VALUE
            Case "ADD_DUPLICATES"
                strInsertType = "ADD_DUPLICATES"
            Case Else
                strInsertType = DEFAULT_MYOB_INSERT_TYPE_VALUE
        End Select

        strConnectionString = "DSN=" & strDSN & ";ACCESS_TYPE=" & strAccessType & ";"

        If strExePath.Length > 0 Then
            strConnectionString = strConnectionString & "SQL_ATTR_AUTOCOMMIT=0;SUPPRESS_WARNINGS=TRUE;IDENTIFY_BY=" & strIdentifyBy & ";INSERT_TYPE=" & strInsertType & ";"
        End If

        Return strConnectionString

    End Function


    ''' <summary>
    ''' Takes no IDENTIFY_BY. INSERT_TYPE and the no-prompt setting are added only for write access.
    ''' </summary>
    Public Shared Function CreateGALTAREXConnectionString(strDSN As String, strDatabase As String, strUserName As String, strPassword As String, bolAllowWrite As Boolean, strInsertType As String) As String

        Dim strAccessType As String

        If bolAllowWrite = False Then
            'Only want to read from database
            strAccessType = "READ"

        Else

            strAccessType = "READ_WRITE"


        End If

        Dim strConnectionString As String

        Select Case strInsertType
            Case "REJECT_DUPLICATES"
                strInsertType = "REJECT_DUPLICATES"
            Case DEFAULT_MYOB_INSERT_TYPE_VALUE
                strInsertType = DEFAULT_MYOB_INSERT_TYPE_VALUE
            Case "ADD_DUPLICATES"
                strInsertType = "ADD_DUPLICATES"
            Case Else
                strInsertType = DEFAULT_MYOB_INSERT_TYPE_VALUE
        End Select

        strConnectionString = "DSN=" & strDSN & ";UID=" & strUserName & ";PWD=" & strPassword & ";Database=" & strDatabase & ";ACCESS_TYPE=" & strAccessType & ";"

        If bolAllowWrite = True Then
            strConnectionString = strConnectionString & "INSERT_TYPE=" & strInsertType & ";DRIVER_COMPLETION=DRIVER_NOPROMPT; "
        End If

        Return strConnectionString

    End Function

    ''' <summary>
    ''' Same as CreateGALTAREXConnectionString, but without Database and without DRIVER_COMPLETION.
    ''' </summary>
    Public Shared Function CreateGALTAREXConnectionStringDSN(strDSN As String, strUserName As String, strPassword As String, bolAllowWrite As Boolean, strInsertType As String) As String

        Dim strAccessType As String

        If bolAllowWrite = False Then
            'Only want to read from database
            strAccessType = "READ"
        Else
            strAccessType = "READ_WRITE"
        End If

        Dim strConnectionString As String

        Select Case strInsertType
            Case "REJECT_DUPLICATES"
                strInsertType = "REJECT_DUPLICATES"
            Case DEFAULT_MYOB_INSERT_TYPE_VALUE
                strInsertType = DEFAULT_MYOB_INSERT_TYPE_VALUE
            Case "ADD_DUPLICATES"
                strInsertType = "ADD_DUPLICATES"
            Case Else
                strInsertType = DEFAULT_MYOB_INSERT_TYPE_VALUE
        End Select

        strConnectionString = "DSN=" & strDSN & ";UID=" & strUserName & ";PWD=" & strPassword & ";ACCESS_TYPE=" & strAccessType & ";"

        If bolAllowWrite = True Then
            strConnectionString = strConnectionString & "INSERT_TYPE=" & strInsertType & ";"
        End If

        Return strConnectionString

    End Function

    Public Shared Function CreateGALTAREXConnectionStringForDSN(strDSN As String, strDatabase As String, strUserName As String, strPassword As String, bolAllowWrite As Boolean, strInsertType As String) As String

        Dim strSeparator As String = vbNullChar

        Dim strAccessType As String

        If bolAllowWrite = False Then
            'Only want to read from database
            strAccessType = "READ"
        Else
            strAccessType = "READ_WRITE"
        End If

        Dim strConnectionString As String

        Select Case strInsertType
            Case "REJECT_DUPLICATES"
                strInsertType = "REJECT_DUPLICATES"
            Case DEFAULT_MYOB_INSERT_TYPE_VALUE
                strInsertType = DEFAULT_MYOB_INSERT_TYPE_VALUE
            Case "ADD_DUPLICATES"
                strInsertType = "ADD_DUPLICATES"
            Case Else
                strInsertType = DEFAULT_MYOB_INSERT_TYPE_VALUE
        End Select

        ' Every entry, including the last, is followed by strSeparator, so the optional
        ' INSERT_TYPE appended below still comes after a separator.
        strConnectionString = "DSN=" & strDSN _
        & strSeparator & "DataFile=" & strDatabase _
        & strSeparator & "Username=" & strUserName _
        & strSeparator & "Password=" & strPassword _
        & strSeparator & "ACCESS_TYPE=" & strAccessType _
        & strSeparator & "Host=" & strSeparator _
        & "Port=" & strSeparator _
        & "AlternateServers=" & strSeparator _
        & "ConnectionRetryCount=0" & strSeparator _
        & "ConnectionRetryDelay=3" & strSeparator _
        & "CustomProperties=" & strSeparator _
        & "Description=DSN Automatically created by MelbeTia" & strSeparator _
        & "DriverCompatibility=0" & strSeparator _
        & "LoadBalancing=0" & strSeparator _
        & ""

        If bolAllowWrite = True Then
            strConnectionString = strConnectionString & "INSERT_TYPE=" & strInsertType & strSeparator
        End If

        Return strConnectionString

    End Function

    ''' <summary>
    ''' bolQueryTables adds the "ODBC;" prefix that an Excel QueryTable needs. Callers pass the port
    ''' as text, and an empty port is left out.
    ''' </summary>
    Public Shared Function CreateMySQLODBCConnectionString(strDriver As String, strServer As String, strPortNumber As String, strDatabase As String, strUserName As String, strPassword As String, bolQueryTables As Boolean) As String

        strDriver = SafeODBCDriver(strDriver)

        Dim strReturn As String = ""

        If bolQueryTables = True Then
            strReturn = strReturn & "ODBC;"
        End If

        ' The MSDASQL prefix, the OLE DB provider for ODBC, is added only when both
        ' OperatingSystemWrapper checks return True.
        If OperatingSystemWrapper.Is64Bit() = True And OperatingSystemWrapper.IsWow64Bit() = True Then

            strReturn = strReturn & "Provider=MSDASQL;"

        End If

        strReturn = strReturn & "Driver=" & strDriver & ";"
        strReturn = strReturn & "Server=" & strServer & ";"

        ' Leaving the key out lets the driver use its default port.
        If strPortNumber.Length > 0 Then
            strReturn = strReturn & "Port=" & strPortNumber & ";"
        End If

        strReturn = strReturn & "Database=" & strDatabase & ";"
        strReturn = strReturn & "User=" & strUserName & ";"
        strReturn = strReturn & "Password=" & strPassword & ";Option=3;"

        Return strReturn

    End Function


    ''' <summary>Steps through the Connection String, parses out the content of the DBQ Element, and returns it</summary>
    Public Shared Function ParseDatabasePathFromConnectionString(strConnectionString As String) As String

        Dim arrParts() As String
        Dim strPart As String
        Dim strReturn As String = ""

        ' Parts shorter than four characters make Substring throw. Resume Next keeps the loop
        ' going, so no error ever leaves this function and the result stays "" when no DBQ is
        ' found.
        On Error Resume Next

        arrParts = ValidationWrapper.SafeSplit(strConnectionString, ";")

        For Each strPart In arrParts
            'Check if DBQ
            If strPart.Substring(0, 4) = "DBQ=" Then
                strReturn = strPart.Substring(4, strPart.Length - 4).Trim()
            End If
            'Check if return line has been set then leave loop
            If strReturn.Length > 0 Then
                Exit For
            End If
        Next

        Return strReturn

    End Function

    ''' <summary>Wraps the concept of the driver being passed with different versions</summary>
    Private Shared Function SafeODBCDriver(strDriver As String) As String

        ' An empty string makes Substring throw, and the catch returns it unchanged. Each brace is
        ' checked on its own, so "{X" becomes "{X}".
        Try

            ' Ends up checking whether Safe Driver is wrapped in Brackets and adding them if not included
            If strDriver.Substring(0, 1) <> "{" Then
                strDriver = "{" & strDriver
            End If

            If strDriver.Substring(strDriver.Length - 1, 1) <> "}" Then
                strDriver = strDriver & "}"
            End If

        Catch ex As Exception
        End Try

        Return strDriver

    End Function

End Class
