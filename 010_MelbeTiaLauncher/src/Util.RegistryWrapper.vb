' Reads string and 32-bit integer values from a subkey under a caller-supplied registry key, and
' writes 32-bit integer values. Each call opens the subkey and closes it afterwards, and failures
' are reported by returning the default or False rather than throwing.
Option Strict On
Option Explicit On
Imports Microsoft.Win32

Public Class RegistryWrapper

  ' Microsoft.Win32.Registry.GetValue相当。
  Shared Function GetString( _
      ByVal objKey As Microsoft.Win32.RegistryKey _
    , ByVal strSubKeyName As String _
    , ByVal strValueName As String _
    , Optional ByVal strDefault As String = "") As String

    Dim objSubKey As RegistryKey = Nothing

    Try
      ' A missing subkey makes OpenSubKey return Nothing, so the next line throws and the catch
      ' returns strDefault. A value of another type fails the DirectCast the same way.
      objSubKey = objKey.OpenSubKey(strSubKeyName, False)
      GetString = DirectCast(objSubKey.GetValue(strValueName, strDefault), String)
    Catch ex As Exception
      GetString = strDefault
    End Try

    ' Closing runs in its own Try so an error on close cannot replace the result already set.
    Try
      If objSubKey IsNot Nothing Then
        objSubKey.Close()
        objSubKey = Nothing
      End If
    Catch ex As Exception

    End Try

  End Function

  ' Microsoft.Win32.Registry.GetValue相当。
  Shared Function GetInt32( _
      ByVal objKey As Microsoft.Win32.RegistryKey _
    , ByVal strSubKeyName As String _
    , ByVal strValueName As String _
    , Optional ByVal intDefault As Integer = 0) As Integer

    Dim objSubKey As RegistryKey = Nothing

    Try
      objSubKey = objKey.OpenSubKey(strSubKeyName, False)
      ' DirectCast succeeds only when the stored value unboxes as Integer, as a REG_DWORD does;
      ' other types fall back to intDefault.
      GetInt32 = DirectCast(objSubKey.GetValue(strValueName, intDefault), Integer)
    Catch ex As Exception
      GetInt32 = intDefault
    End Try

    Try
      If objSubKey IsNot Nothing Then
        objSubKey.Close()
        objSubKey = Nothing
      End If
    Catch ex As Exception

    End Try

  End Function

  ' Microsoft.Win32.Registry.SetValue相当。
  ' REG_DWORD固定
  Shared Function SetInt32( _
      ByVal objKey As RegistryKey _
    , ByVal strSubKeyName As String _
    , ByVal strValueName As String _
    , ByVal intValue As Integer) As Boolean

    Dim objSubKey As RegistryKey = Nothing

    Try
      ' The subkey is opened for writing but not created, so a missing subkey ends in False.
      objSubKey = objKey.OpenSubKey(strSubKeyName, True)
      objSubKey.SetValue(strValueName, intValue)
      SetInt32 = True
    Catch ex As Exception
      SetInt32 = False
    End Try

    Try
      If objSubKey IsNot Nothing Then
        objSubKey.Close()
        objSubKey = Nothing
      End If
    Catch ex As Exception

    End Try

  End Function

End Class
