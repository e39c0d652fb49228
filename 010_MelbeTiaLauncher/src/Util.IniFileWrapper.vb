' Reads and writes single key values in INI files through the ANSI Win32 profile-string functions.
' Both shared methods take the file path, section and key on every call and keep no state between
' calls. Failures come back as the default value or False instead of exceptions.
Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices

Public Class IniFileWrapper

  ' Win32 APIのGetPrivateProfileString / WritePrivateProfileString経由の読み書き。
  <DllImport("kernel32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True,
             EntryPoint:="GetPrivateProfileStringA")> _
  Private Shared Function GetPrivateProfileString( _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strSectionName As String _
  , <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strKeyName As String _
  , <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strDefaultValue As String _
  , <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strValue As String _
  , ByVal intLength As Integer _
  , <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strFileName As String) As _
    Integer

  End Function

  <DllImport("kernel32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, _
             EntryPoint:="WritePrivateProfileStringA")> _
  Private Shared Function WritePrivateProfileString( _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strSectionName As String _
  , <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strKeyName As String _
  , <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strValue As String _
  , <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strFileName As String) As _
    Integer

  End Function

  Shared Function GetValue( _
      ByVal strFileName As String _
    , ByVal strSectionName As String _
    , ByVal strValueName As String _
    , ByVal strDefaultValue As String) As String

    Dim ch As Char
    Dim strValue As String


    Try
      ' The buffer is filled with null characters so the first null left after the call marks
      ' where the text copied by the API ends.
      ch = Convert.ToChar(&H0)
      strValue = New String(ch, 1024)

      Dim intIndex As Integer
      Dim intSize As Integer
      ' VBByRefStr lets the API write into strValue, and one slot is held back from the length
      ' passed so a null remains after the text.
      intSize = GetPrivateProfileString(strSectionName, strValueName, _
                                        strDefaultValue, strValue, _
                                        strValue.Length - 1, strFileName)

      intIndex = strValue.IndexOf(ch)

      ' An index of 0 means the API returned empty text, and -1 means no null was found; both give
      ' the default, so a key stored empty reads as strDefaultValue. For example, stored "abc"
      ' leaves "abc" then a null, index 3, result "abc".
      If intIndex > 0 Then
        strValue = strValue.Substring(0, intIndex)
      Else
        strValue = strDefaultValue
      End If
    Catch
      ' Marshalling or API errors also fall back to the default.
      strValue = strDefaultValue
    End Try

    GetValue = strValue

  End Function

  Shared Function SetValue( _
      ByVal strFileName As String _
    , ByVal strSectionName As String _
    , ByVal strValueName As String _
    , ByVal strValue As String) As Boolean

    Try
      ' The API returns nonzero on success, so 0 maps to False.
      SetValue = (WritePrivateProfileString( _
                                    strSectionName, strValueName, _
                                    strValue, strFileName) <> 0)
    Catch ex As Exception
      SetValue = False
    End Try

  End Function


End Class
