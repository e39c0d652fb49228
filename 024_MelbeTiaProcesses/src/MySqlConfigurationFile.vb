' Reads the MySQL defaults from an INI file at construction: a default port number and the list of
' ODBC driver names. The port falls back to 3306 when the entry is absent or cannot be read.
' Drivers are read from keys Driver1, Driver2 and so on into a list keyed by lower-case name.
' Reading stops at the first empty entry or at the first entry whose Add throws. The array exposed
' is the list's values in the list's key order, not in file order.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration

Public Class MySqlConfigurationFile

    Private Const SECTION_DEFAULTS As String = "Defaults"
    Private Const SECTION_DRIVERS As String = "ODBC Drivers"

    Private Const VALUE_DEFAULT_PORT_NUMBER As String = "DefaultPortNumber"
    Private Const VALUE_DRIVER As String = "Driver"

    Private Const DEFAULT_PORT_NUMBER As Integer = 3306

    Private m_intDefaultPortNumber As Integer
    Private m_strODBCDrivers() As String

    Public Sub New()
        Populate()
    End Sub

    ReadOnly Property DefaultPortNumber() As Integer
        Get
            Return m_intDefaultPortNumber
        End Get
    End Property

    ReadOnly Property ODBCDrivers() As String()
        Get
            Return m_strODBCDrivers
        End Get
    End Property

    Private Function Populate() As Boolean
        Dim strFile As String
        Dim listsorted As SafeSortedList(Of String, String)
        Dim intIndex As Integer
        Dim strDriver As String
        Dim bolReadSuccessful As Boolean

        strFile = AppSpaceFileSystem.GetMySQLConfigurationIniFile()

        Try
            ' An absent entry returns the text "3306", and SafeInt32 is also given 3306 as its
            ' fallback. Both paths therefore end at the default port.
            m_intDefaultPortNumber = ValidationWrapper.SafeInt32(INIFileWrapper.GetValue(strFile, SECTION_DEFAULTS, VALUE_DEFAULT_PORT_NUMBER, DEFAULT_PORT_NUMBER.ToString()), DEFAULT_PORT_NUMBER)
        Catch exError As Exception
            m_intDefaultPortNumber = DEFAULT_PORT_NUMBER
        End Try

        Try
            listsorted = New SafeSortedList(Of String, String)

            intIndex = 1
            Do
                strDriver = INIFileWrapper.GetValue(strFile, SECTION_DRIVERS, VALUE_DRIVER & intIndex, "")
                If strDriver.Length > 0 Then
                    Try
                        ' Keying by lower-case name means names differing only in case share one
                        ' key.
                        listsorted.Add(strDriver.ToLower, strDriver)
                        bolReadSuccessful = True
                    Catch exError As Exception
                        ' A failed Add ends the loop, so entries after that point are not read.
                        bolReadSuccessful = False
                    End Try
                Else
                    bolReadSuccessful = False
                End If

                intIndex += 1

            Loop Until Not bolReadSuccessful

            ' If the loop ends on Driver1, this is an empty array.
            m_strODBCDrivers = listsorted.Values.ToArray()

            Return True
        Catch exError As Exception
            m_strODBCDrivers = New String() {}
            Return False
        End Try

    End Function

End Class
