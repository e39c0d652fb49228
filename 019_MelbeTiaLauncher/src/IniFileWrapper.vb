' Reads and writes keys in INI files through the ANSI kernel32 profile functions. Any exception is
' turned into the default value on reads and into False on writes.
Option Explicit On
Public Class IniFileWrapper

  Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" ( _
   ByVal strSectionName As String, _
   ByVal strKeyName As String, _
   ByVal strDefaultValue As String, _
   ByVal strValue As String, _
   ByVal intLength As Integer, _
   ByVal strFileName As String) As Integer

  Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" ( _
   ByVal strSectionName As String, _
   ByVal strKeyName As String, _
   ByVal strValue As String, _
   ByVal strFileName As String) As Integer

  ''' <summary>
  ''' Fills a 1024-character null buffer and passes one less as its size, then cuts the value at the
  ''' first null. A null at index 0 (an empty value) returns strDefaultValue, so an empty stored key
  ''' reads the same as a missing one.
  ''' </summary>
  Public Shared Function GetValue(strFileName As String, strSectionName As String, strValueName As String, strDefaultValue As String) As String

    Dim intLen As Integer
    Dim intPosition As Integer
    Dim chrVal As Char
    Dim strValue As String

    Try
      chrVal = Chr(0)
      strValue = StrDup(1024, chrVal)
      intLen = GetPrivateProfileString(strSectionName, strValueName, strDefaultValue, strValue, strValue.Length - 1, strFileName)

      intPosition = strValue.IndexOf(chrVal)
      If intPosition > 0 Then
        strValue = strValue.Substring(0, intPosition)

      Else
        strValue = strDefaultValue

      End If

    Catch
      strValue = strDefaultValue

    End Try

    Return strValue

  End Function

  Public Shared Function SetValue(strFileName As String, strSectionName As String, strValueName As String, strValue As String) As Boolean

    Try
      ' A nonzero API result means the write succeeded and becomes True.
      Return (WritePrivateProfileString(strSectionName, strValueName, strValue, strFileName) <> 0)

    Catch ex As Exception
      Return False

    End Try

  End Function

End Class
