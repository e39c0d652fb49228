Imports System.Security
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

''' <summary>
''' Wrapper Class for .NET Registry Access Mechanism
''' </summary>
''' <remarks></remarks>
Public Class RegistryWrapper

    ''' <summary>
    ''' Retrieves String Value
    ''' </summary>
    ''' <param name="objKey">Existing <see cref="Microsoft.Win32.RegistryKey">Registry Key</see></param>
    ''' <param name="strSubKeyName">Relative Location from <paramref name="objKey"/></param>
    ''' <param name="strValueName">Parameter Name of Value to Retrieve</param>
    ''' <param name="strDefault">Default Value to return if <paramref name="strValueName"/> Does Not Exist</param>
    ''' <returns>Either the <paramref name="strValueName"/> or <paramref name="strDefault"/></returns>
    ''' <remarks>Uses <see cref="Microsoft.Win32.RegistryKey.GetValue">RegistryKey.GetValue</see></remarks>
    Public Shared Function GetString(ByVal objKey As RegistryKey, ByVal strSubKeyName As String, ByVal strValueName As String, Optional ByVal strDefault As String = "") As String
        '*** objKey can be one of our pre-existing keys, ie HKEY_CURRENT_USER
        Dim objSubKey As RegistryKey = Nothing      '*** Temporary Registry Key for Manipulation
        Dim strResult As String                     '*** The value to return

        ' A missing subkey makes OpenSubKey return Nothing, so GetValue throws and the default is
        ' returned, just as for a missing value.
        Try
            '*** Open the part of Registry we want to read
            objSubKey = objKey.OpenSubKey(strSubKeyName, False)
            ' DirectCast fails unless the stored value is a string, so a DWORD or binary value
            ' also yields strDefault.
            strResult = DirectCast(objSubKey.GetValue(strValueName, strDefault), String)
        Catch ex As Exception
            '*** Access denied at some level
            strResult = strDefault
        End Try

        ' Closing has its own Try, so a failure here cannot replace the result already read.
        Try
            '*** Release reference to Subkey, allowing .NET Framework to GC
            If Not objSubKey Is Nothing Then
                objSubKey.Close()
                objSubKey = Nothing
            End If
        Catch ex As Exception
            '*** No handling
        End Try

        Return strResult
    End Function

    ''' <summary>
    ''' Retrieves Int32 Value
    ''' </summary>
    ''' <param name="objKey">Existing <see cref="Microsoft.Win32.RegistryKey">Registry Key</see></param>
    ''' <param name="strSubKeyName">Relative Location from <paramref name="objKey"/></param>
    ''' <param name="strValueName">Parameter Name of Value to Retrieve</param>
    ''' <param name="intDefault">Default Value to return if <paramref name="strValueName"/> Does Not Exist</param>
    ''' <returns>Either the <paramref name="strValueName"/> or <paramref name="intDefault"/></returns>
    ''' <remarks>Uses <see cref="Microsoft.Win32.RegistryKey.GetValue">RegistryKey.GetValue</see></remarks>
    Public Shared Function GetInt32(ByVal objKey As RegistryKey, ByVal strSubKeyName As String, ByVal strValueName As String, Optional ByVal intDefault As Integer = 0) As Integer
        Dim objSubKey As RegistryKey = Nothing      '*** Temporary Registry Key for Manipulation
        Dim intResult As Integer                    '*** The value to return

        ' A Nothing objKey, a missing subkey or denied access all end in the Catch and yield
        ' intDefault.
        Try
            '*** Open the part of Registry we want to read
            objSubKey = objKey.OpenSubKey(strSubKeyName, False)
            ' Only a stored Int32 (a DWORD value) passes DirectCast; a string such as "5" falls
            ' back to intDefault.
            intResult = DirectCast(objSubKey.GetValue(strValueName, intDefault), Integer)
        Catch ex As Exception
            '*** No access to the value (somehow)
            intResult = intDefault
        End Try

        Try
            '*** Release reference to Subkey, allowing .NET Framework to GC
            If Not objSubKey Is Nothing Then
                objSubKey.Close()
                objSubKey = Nothing
            End If
        Catch ex As Exception
            '*** No handling
        End Try

        Return intResult
    End Function

    ''' <summary>
    ''' Sets Int32 Value
    ''' </summary>
    ''' <param name="objKey">Existing <see cref="Microsoft.Win32.RegistryKey">Registry Key</see></param>
    ''' <param name="strSubKeyName">Relative Location from <paramref name="objKey"/></param>
    ''' <param name="strValueName">Parameter Name of Value to Set</param>
    ''' <param name="intValue">Value to Store</param>
    ''' <returns>True if Value Set, False if an Exception is Encountered</returns>
    ''' <remarks>Uses <see cref="Microsoft.Win32.RegistryKey.SetValue">RegistryKey.SetValue</see></remarks>
    Public Shared Function SetInt32(ByVal objKey As RegistryKey, ByVal strSubKeyName As String, ByVal strValueName As String, ByVal intValue As Integer) As Boolean
        Dim objSubKey As RegistryKey = Nothing      '*** Temporary Registry Key for Manipulation
        Dim bolResult As Boolean                    '*** Whether the value was set

        Try
            '*** Open the part of Registry we want to write
            objSubKey = objKey.OpenSubKey(strSubKeyName, True)
            objSubKey.SetValue(strValueName, intValue)
            ' Reached only after SetValue returned without an error.
            bolResult = True
        Catch ex As Exception
            '*** Couldn't set value (security issues, somehow)
            bolResult = False
        End Try

        Try
            '*** Release reference to Subkey, allowing .NET Framework to GC
            If Not objSubKey Is Nothing Then
                objSubKey.Close()
                objSubKey = Nothing
            End If
        Catch ex As Exception
            '*** No handling
        End Try

        Return bolResult
    End Function
End Class
