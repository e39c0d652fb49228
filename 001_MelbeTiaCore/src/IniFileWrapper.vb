''' <summary>
''' Reads and writes single values in INI-style files through the ANSI kernel32 profile-string
''' functions. Each call names its own file, section and key, and no state is kept between calls.
''' Failures come back as the default value or False rather than as exceptions.
''' </summary>
Public Class IniFileWrapper

	Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal strSectionName As String, ByVal strKeyName As String, ByVal strDefaultValue As String, ByVal strValue As String, ByVal intLength As Integer, ByVal strFileName As String) As Integer

	Private Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal strSectionName As String, ByVal strKeyName As String, ByVal strValue As String, ByVal strFileName As String) As Integer

	Public Shared Function GetValue(ByVal strFileName As String, ByVal strSectionName As String, ByVal strValueName As String, ByVal strDefaultValue As String) As String
		Dim chNullChar As Char
		Dim strValue As String

		Try
			chNullChar = Convert.ToChar(0)
			' The buffer is filled with nulls so the end of the value can be found afterwards;
			' 1023 is passed as the size so the last null stays past anything the API writes.
			strValue = New String(chNullChar, 1024)

			GetPrivateProfileString(strSectionName, strValueName, strDefaultValue, strValue, strValue.Length - 1, strFileName)

			Dim intIndex As Integer

			intIndex = strValue.IndexOf(chNullChar)

			' An index of 0 means the stored value is empty, and -1 means no terminator was found;
			' both return the default, so an empty entry is never read back as empty.
			If intIndex > 0 Then
				strValue = strValue.Substring(0, intIndex)
			Else
				strValue = strDefaultValue
			End If

		Catch
			strValue = strDefaultValue
		End Try

		Return strValue

	End Function

	Public Shared Function SetValue(ByVal strFileName As String, ByVal strSectionName As String, ByVal strValueName As String, ByVal strValue As String) As Boolean

		Try
			Return WritePrivateProfileString(strSectionName, strValueName, strValue, strFileName) <> 0
		Catch ex As Exception
			Return False
		End Try

	End Function

End Class
