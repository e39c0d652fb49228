' Reads the SQL Server configuration INI file once, at construction, and caches the names listed
' under its ODBC Drivers and OLEDB Providers sections as two arrays. Both lists are built the same
' way: numbered keys are read in sequence, and each value is stored in a sorted list under its
' lower-cased form. The read-only properties hand out the cached arrays and never re-read the
' file.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration

Public Class SQLServerConfigurationFile
    Private Const SECTION_DEFAULTS As String = "Defaults"
    Private Const SECTION_ODBC_DRIVERS As String = "ODBC Drivers"
    Private Const SECTION_OLEDB_PROVIDERS As String = "OLEDB Providers"
    Private Const VALUE_DRIVER As String = "Driver"
    Private Const VALUE_PROVIDER As String = "Provider"

    Private m_strODBCDrivers() As String
    Private m_strOLEDBProviders() As String

    Public Sub New()
        Populate()
    End Sub
    Public ReadOnly Property ODBCDrivers() As String()
        Get
            Return m_strODBCDrivers
        End Get
    End Property
    Public ReadOnly Property OLEDBProviders() As String()
        Get
            Return m_strOLEDBProviders
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when both sections were read without an exception; if a section fails, its
    ''' array becomes empty rather than Nothing.
    ''' </summary>
    Private Function Populate() As Boolean
        Dim strSQLServerIniFile As String = AppSpaceFileSystem.GetSQLServerConfigurationIniFile
        Dim slOptions As SafeSortedList(Of String, String)

        Dim i As Integer
        Dim strValue As String
        Dim Retry As Boolean
        Dim bReturn As Boolean = True
        Try
            slOptions = New SafeSortedList(Of String, String)
            i = 1
            ' Keys are read as Driver1, Driver2 and so on, stopping at the first empty value. If
            ' Driver1 and Driver2 exist but Driver3 does not, the loop reads 1 to 3 and stops, so
            ' a Driver5 after a gap is never read.
            Do
                strValue = IniFileWrapper.GetValue(strSQLServerIniFile, SECTION_ODBC_DRIVERS, VALUE_DRIVER & i, "")
                If strValue.Length > 0 Then
                    Try
                        ' The key is lower-cased, so names that differ only in case share one key.
                        ' Any exception from Add ends the scan but keeps the entries already
                        ' added.
                        slOptions.Add(strValue.ToLower, strValue)
                        Retry = True
                    Catch exEntryError As Exception
                        Retry = False
                    End Try
                Else
                    Retry = False
                End If
                i = i + 1
            Loop While Retry
            m_strODBCDrivers = slOptions.Values.ToArray
        Catch exGet As Exception
            m_strODBCDrivers = New String() {}
            bReturn = False
        End Try

        Try
            ' A new list is needed here so that provider names are not mixed with the driver names
            ' collected above.
            slOptions = New SafeSortedList(Of String, String)
            i = 1
            Do
                strValue = IniFileWrapper.GetValue(strSQLServerIniFile, SECTION_OLEDB_PROVIDERS, VALUE_PROVIDER & i, "")
                If strValue.Length > 0 Then
                    Try
                        slOptions.Add(strValue.ToLower, strValue)
                        Retry = True
                    Catch exEntryError As Exception
                        Retry = False
                    End Try
                Else
                    Retry = False
                End If
                i = i + 1
            Loop While Retry
            m_strOLEDBProviders = slOptions.Values.ToArray
        Catch exGet As Exception
            m_strOLEDBProviders = New String() {}
            bReturn = False
        End Try
        Return bReturn
    End Function
End Class
