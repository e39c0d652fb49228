' Loads two lists of ODBC driver names, one for the MYOB section and one for the Acclivity
' section, from a configuration INI file when constructed. Each list is read from numbered keys
' Driver1, Driver2 and so on until the first missing one. After construction neither array is
' Nothing: a read failure yields an empty array rather than an exception.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration

Public Class MYOBODBCConfigurationFile

    Private Const SECTION_MYOB_ODBC_DRIVERS As String = "MYOB ODBC Drivers"
    Private Const SECTION_ACCLIVITY_ODBC_DRIVERS As String = "Acclivity ODBC Drivers"

    Private Const VALUE_DRIVER As String = "Driver"

    Private m_strMYOBODBCDrivers() As String
    Private m_strAcclivityODBCDrivers() As String

    Public Sub New()
        Populate()
    End Sub

    ReadOnly Property MYOBODBCDrivers() As String()
        Get
            Return m_strMYOBODBCDrivers
        End Get
    End Property

    ReadOnly Property AcclivityODBCDrivers() As String()
        Get
            Return m_strAcclivityODBCDrivers
        End Get
    End Property

    ''' <summary>
    ''' If reading throws, any driver array not yet assigned is set to an empty array.
    ''' </summary>
    Private Function Populate() As Boolean
        Dim strFile As String

        Try
            ' If locating the file throws, the catch block below gives both arrays empty values.
            strFile = AppSpaceFileSystem.GetMYOBODBCConfigurationFile()

            m_strMYOBODBCDrivers = ReadDrivers(strFile, SECTION_MYOB_ODBC_DRIVERS)
            m_strAcclivityODBCDrivers = ReadDrivers(strFile, SECTION_ACCLIVITY_ODBC_DRIVERS)
        Catch exError As Exception
            ' Only arrays still unassigned are reset, so a MYOB list read before the failure is
            ' kept.
            If m_strMYOBODBCDrivers Is Nothing Then m_strMYOBODBCDrivers = New String() {}
            If m_strAcclivityODBCDrivers Is Nothing Then m_strAcclivityODBCDrivers = New String() {}
            Return False
        End Try
    End Function

    Private Function ReadDrivers(strFile As String, strSection As String) As String()
        Dim strDrivers As List(Of String)
        Dim intIndex As Integer
        Dim strDriver As String

        Try
            strDrivers = New List(Of String)

            ' Loop until no more drivers are found
            intIndex = 1
            ' Stops at the first gap. For example, Driver1, Driver2 and Driver4 give two names,
            ' and Driver4 is never read.
            Do
                ' Try and find a driver matching the version
                strDriver = INIFileWrapper.GetValue(strFile, strSection, VALUE_DRIVER & intIndex, "")
                If strDriver.Length > 0 Then
                    strDrivers.Add(strDriver)
                End If
                intIndex += 1
            Loop Until strDriver.Length = 0

            Return strDrivers.ToArray()
        Catch exError As Exception
            ' Any exception discards the names gathered so far and yields an empty list for this
            ' section.
            Return New String() {}
        End Try
    End Function

End Class
