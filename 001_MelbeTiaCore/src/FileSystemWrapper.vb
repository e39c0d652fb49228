' Collects shared path and file helpers: string routines that split and join paths, wrappers over
' Windows APIs for short, long and network names, copy, move and delete operations, and lookups of
' sync-client folders. The class holds only constants, so its members can be called in any order.
' SafeFolder, UnsafeFolder, GetFile and GetFolder are the base that the comparison, copy and
' lookup members build on. Folder comparisons pass each side through GetUNCPath and then
' SafeFolder before a case-insensitive prefix test. The file operations go through the Visual
' Basic Computer.FileSystem object, where a silent flag chooses overwriting without UI instead of
' shell dialogs.
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.Security.AccessControl
Imports Microsoft.VisualBasic.Devices
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Shared path helpers. A "safe" folder ends in a separator (a backslash, or "/" as Mono hands
''' paths) and an "unsafe" one does not. Most members swallow errors and return "", False or an
''' empty array.
''' </summary>
Public Class FileSystemWrapper
	''' <summary>
	''' Prefixes that lift the MAX_PATH limit in the path APIs: a UNC path "\\srv\share" is written
	''' "\\?\UNC\srv\share", and a local path just gets "\\?\" in front. GetShortFileName and
	''' GetLongPathName add one of them and strip it again from the result.
	''' </summary>
	Private Const LONG_PATH_PREFIX_UNC As String = "\\?\UNC\"
	Private Const LONG_PATH_PREFIX_NON_UNC As String = "\\?\"
	''' <summary>
	''' Classic Windows path limit: GetShortFileName calls the API only for longer paths, and the
	''' short-name and Windows-folder buffers are sized with it.
	''' </summary>
	Private Const MAX_PATH As Integer = 260

	''' <summary>
	''' Maps a drive name such as "X:" to the remote name it is connected to and returns 0 on
	''' success; length passes the buffer capacity in.
	''' </summary>
	<DllImport("mpr.dll", EntryPoint:="WNetGetConnection", CharSet:=CharSet.Unicode, SetLastError:=True)> _
	Private Shared Function WNetGetConnection(<MarshalAs(UnmanagedType.LPTStr)> ByVal localName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal remoteName As StringBuilder, ByRef length As Integer) As Integer
	End Function

	''' <summary>
	''' Only the serial-number output is read, by GetDriveSerialNumber; the two name buffers are
	''' passed with their capacities as sizes.
	''' </summary>
	<DllImport("Kernel32.dll", CharSet:=CharSet.Unicode, SetLastError:=True)> _
	Private Shared Function GetVolumeInformation(<MarshalAs(UnmanagedType.LPTStr)> _
									ByVal lpRootPathName As String, _
								   <MarshalAs(UnmanagedType.LPTStr)> _
									ByVal lpVolumeNameBuffer As StringBuilder, _
									ByVal nVolumeNameSize As Integer, _
									ByRef lpVolumeSerialNumber As Integer, _
									ByRef lpMaximumComponentLength As Integer, _
									ByRef lpFileSystemFlags As Integer, _
								   <MarshalAs(UnmanagedType.LPTStr)> _
									ByVal lpFileSystemNameBuffer As StringBuilder, _
									ByVal nFileSystemNameSize As Integer) As Integer
	End Function

	Public Shared Function SafeFolder(ByVal strPath As String) As String
		Try
			' The separator test accepts either slash, but the one appended is the platform's own,
			' so "C:\a" becomes "C:\a\" on Windows. An empty string is returned as is, and for
			' Nothing the Length call throws, the Catch absorbs it, and Nothing comes back.
			If strPath.Length > 0 AndAlso "\/".IndexOf(strPath.Substring(strPath.Length - 1, 1)) < 0 Then
				strPath = strPath & Path.DirectorySeparatorChar
			End If
		Catch ex As Exception
			'Do Nothing
		End Try

		Return strPath
	End Function

	Public Shared Function UnsafeFolder(ByVal strPath As String) As String
		On Error Resume Next
		' Only one trailing separator is removed, so "C:\" becomes "C:". An empty string
		' throws in Substring and is returned as is.
		If "\/".IndexOf(strPath.Substring(strPath.Length - 1, 1)) >= 0 Then
			strPath = strPath.Substring(0, strPath.Length - 1)
		End If
		Return strPath
	End Function

	Public Shared Function GetShortPathFileName(ByVal strFile As String) As String
		' Only the folder part takes the short form; the file name keeps its long spelling. Paths
		' of MAX_PATH characters or fewer are not shortened by GetShortFileName, so they come back
		' as given.
		Return GetFolder(GetShortFileName(strFile)) & GetFile(strFile)
	End Function

	Private Declare Ansi Function APIGetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

	Private Declare Unicode Function APIGetLongPathName Lib "Kernel32" Alias "GetLongPathNameW" (ByVal lpszLongPath As String, _
																   ByVal lpszShortPath As String, _
																   ByVal cchBuffer As Integer) As Integer


	Private Declare Unicode Function APIGetShortPathName Lib "Kernel32" Alias "GetShortPathNameW" (ByVal lpszLongPath As String, _
																   ByVal lpszShortPath As String, _
																   ByVal cchBuffer As Integer) As Integer

	Public Shared Function GetShortFileName(ByVal strFile As String) As String
		On Error Resume Next

		' Paths of MAX_PATH characters or fewer are returned unchanged, without calling the API.
		If strFile.Length > MAX_PATH Then
			' The output string is pre-filled to MAX_PATH characters so strBuffer.Length can
			' serve as the buffer size. The API writes into it and returns the number of
			' characters written, or 0 on failure.
			Dim buff As New StringBuilder(MAX_PATH)
			buff.Insert(0, 0, MAX_PATH)


			Dim strBuffer As String = buff.ToString
			' A path starting with "\\" is UNC, so its two leading backslashes are replaced by the
			' UNC prefix: "\\srv\sh\f" becomes "\\?\UNC\srv\sh\f". Any other path is simply
			' prefixed with "\\?\".
			If strFile.Length > 2 AndAlso strFile.Substring(0, 2) = "\\" Then
				strFile = LONG_PATH_PREFIX_UNC & strFile.Substring(2)
			Else
				strFile = LONG_PATH_PREFIX_NON_UNC & strFile
			End If
			Dim intLength As Integer = APIGetShortPathName(strFile, strBuffer, strBuffer.Length)

			Dim strFinal As String
			' A zero count means the call failed; the prefixed input is kept, so the stripping
			' below still gives back the caller's form.
			If intLength <> 0 Then
				strFinal = strBuffer.Substring(0, intLength).Trim
			Else
				strFinal = strFile
			End If
			' The UNC prefix is tested first because it begins with the non-UNC one.
			' "\\?\UNC\srv\x" turns back into "\\srv\x", and "\\?\C:\x" turns back into "C:\x".
			' Both tests ignore case.
			If 0 = String.Compare(strFinal.Substring(0, LONG_PATH_PREFIX_UNC.Length), LONG_PATH_PREFIX_UNC, True) Then
				strFinal = "\\" & strFinal.Substring(LONG_PATH_PREFIX_UNC.Length)
			ElseIf 0 = String.Compare(strFinal.Substring(0, LONG_PATH_PREFIX_NON_UNC.Length), LONG_PATH_PREFIX_NON_UNC, True) Then
				strFinal = strFinal.Substring(LONG_PATH_PREFIX_NON_UNC.Length)
			End If

			Return strFinal
		End If

		Return strFile
	End Function

	''' <summary>
	''' Follows the same prefix-and-strip steps as GetShortFileName, but for paths of every length
	''' and with a 32000-character buffer, which leaves room for prefixed long paths.
	''' </summary>
	Public Shared Function GetLongPathName(ByVal strFile As String) As String
		On Error Resume Next
		Dim buff As New StringBuilder(32000)
		buff.Insert(0, 0, 32000)

		Dim strBuffer As String = buff.ToString
		If strFile.Length > 2 AndAlso strFile.Substring(0, 2) = "\\" Then
			strFile = LONG_PATH_PREFIX_UNC & strFile.Substring(2)
		Else
			strFile = LONG_PATH_PREFIX_NON_UNC & strFile
		End If
		Dim intLength As Integer = APIGetLongPathName(strFile, strBuffer, strBuffer.Length)

		Dim strFinal As String
		If intLength <> 0 Then
			strFinal = strBuffer.Substring(0, intLength).Trim
		Else
			strFinal = strFile
		End If
		If 0 = String.Compare(strFinal.Substring(0, LONG_PATH_PREFIX_UNC.Length), LONG_PATH_PREFIX_UNC, True) Then
			strFinal = "\\" & strFinal.Substring(LONG_PATH_PREFIX_UNC.Length)
		ElseIf 0 = String.Compare(strFinal.Substring(0, LONG_PATH_PREFIX_NON_UNC.Length), LONG_PATH_PREFIX_NON_UNC, True) Then
			strFinal = strFinal.Substring(LONG_PATH_PREFIX_NON_UNC.Length)
		End If
		Return strFinal
	End Function

	Public Shared Function GetParentFolder(ByVal strPath As String) As String
		strPath = UnsafeFolder(strPath)

		' The trailing separator is already gone, so a folder's parent is found: "C:\a\b\" gives
		' "C:\a\". A separator at index 0 or 1 is not cut at, so "C:\" reduces to "C:" and comes
		' back that way. GetFirstFolderThatExists stops climbing when the result equals its input.
		Dim idx As Integer = strPath.LastIndexOfAny("\/".ToCharArray)
		If idx > 1 Then
			strPath = strPath.Substring(0, idx + 1)
		End If

		Return strPath
	End Function

	''' <summary>
	''' Keeps what follows the last separator of either kind: "C:\d\f.txt" gives "f.txt". A
	''' separator at index 0 is not cut, so "\f.txt" is returned whole. A path ending in a separator
	''' gives "".
	''' </summary>
	Public Shared Function GetFile(ByVal strFileName As String) As String

		Dim idx As Integer = strFileName.LastIndexOfAny("\/".ToCharArray)
		If idx > 0 Then
			strFileName = strFileName.Substring(idx + 1)
		End If

		Return strFileName
	End Function

	Public Shared Function GetFileNoExtension(ByVal strFileName As String) As String
		Dim idx As Integer = 0
		idx = strFileName.LastIndexOfAny("\/".ToCharArray)
		If idx > 0 Then
			strFileName = strFileName.Substring(idx + 1)
		End If

		' Only the last dot counts, and a dot at index 0 is not taken as an extension: "a.tar.gz"
		' gives "a.tar", while ".profile" stays whole.
		idx = strFileName.LastIndexOf(".")
		If idx > 0 Then
			strFileName = strFileName.Substring(0, idx)
		End If

		Return strFileName

	End Function

	Public Shared Function GetFileExtension(ByVal strFileName As String) As String
		Dim idx As Integer = 0
		idx = strFileName.LastIndexOfAny("\/".ToCharArray)
		If idx > 0 Then
			strFileName = strFileName.Substring(idx + 1)
		End If

		' Returns the part after the last dot without the dot: "a.TXT" gives "TXT". A name without
		' a dot, or whose only dot comes first such as ".profile", gives "".
		idx = strFileName.LastIndexOf(".")
		If idx > 0 Then
			strFileName = strFileName.Substring(idx + 1)
		Else
			strFileName = ""
		End If

		Return strFileName
	End Function

	Public Shared Function IsFileExtensionValid(ByVal strFileName As String, ByVal strValidExtensions() As String) As Boolean
		Try
			Dim bolValid As Boolean = False
			Dim strFileExtension As String = GetFileExtension(strFileName)
			' Both sides are brought to the leading-dot form, so "txt" and ".txt" match alike, and
			' they are compared without regard to case. A file with no extension stays "" and so
			' matches only an empty entry in the list.
			If strFileExtension.Length > 0 AndAlso strFileExtension.Substring(0, 1) <> "." Then
				strFileExtension = "." & strFileExtension
			End If

			For Each strValidExtension As String In strValidExtensions
				If strValidExtension.Length > 0 AndAlso strValidExtension.Substring(0, 1) <> "." Then
					strValidExtension = "." & strValidExtension
				End If
				If String.Compare(strFileExtension, strValidExtension, True) = 0 Then
					bolValid = True
					Exit For
				End If
			Next

			Return bolValid
		Catch ex As System.Exception
			Return False
		End Try
	End Function

	Public Shared Function GetFiles(ByVal strFolder As String) As String()
		' An empty extension list turns the filter off, so every top-level file in the folder is
		' returned.
		Return GetFiles(strFolder, New String() {})
	End Function

	Public Shared Function GetFiles(ByVal strFolder As String, ByVal ParamArray strExtensions() As String) As String()
		On Error Resume Next

		Dim extensions As New Dictionary(Of String, String)
		Dim strExtension As String
		For Each strExtension In strExtensions
			' Keys are stored in lowercase without the dot, and empty entries are skipped. A
			' repeated extension makes Add throw, and On Error Resume Next carries on past it.
			If strExtension.Length > 0 Then
				If strExtension.Substring(0, 1) = "." Then strExtension = strExtension.Substring(1)
				extensions.Add(strExtension.ToLower, strExtension.ToLower)
			End If
		Next
		Dim filter As Boolean = (extensions.Count > 0)

		Dim colFiles As New List(Of String)
		' If the folder is missing or unreadable this call throws, strFiles stays Nothing, and the
		' method returns an empty array.
		Dim strFiles As String() = Directory.GetFiles(strFolder)
		If Not strFiles Is Nothing Then
			Dim strFile As String
			Dim found As Boolean
			For Each strFile In strFiles
				found = False
				If filter Then
					' GetFileExtension returns the extension without a dot, which matches how the
					' dictionary keys were stored.
					strExtension = FileSystemWrapper.GetFileExtension(strFile).ToLower
					found = extensions.ContainsKey(strExtension)
				Else
					found = True
				End If

				If found Then colFiles.Add(strFile)
			Next
		End If
		If colFiles.Count > 0 Then
			strFiles = colFiles.ToArray
			' Sorted with the default string comparer, so callers get a fixed order instead of
			' whatever order the file system returns.
			If colFiles.Count > 1 Then Array.Sort(strFiles)
		Else
			strFiles = New String() {}
		End If
		Return strFiles
	End Function

	Public Shared Function GetFolder(ByVal strFileName As String) As String
		' The trailing separator is removed first, so a folder path yields its parent:
		' "C:\a\b\" gives "C:\a\". A name with no separator gives "".
		If strFileName.EndsWith("\") OrElse strFileName.EndsWith("/") Then
			strFileName = strFileName.Substring(0, strFileName.Length - 1)
		End If

		Dim idx As Integer = strFileName.LastIndexOfAny("\/".ToCharArray)
		If idx > 0 Then
			Return strFileName.Substring(0, idx + 1)
		Else
			Return ""
		End If
	End Function

	''' <summary>
	''' The given folder may end with a separator or not. Each subfolder returned ends with a
	''' separator, and any failure, such as a missing folder, yields an empty array.
	''' </summary>
	Public Shared Function GetFolders(ByVal strPath As String) As String()
		Try
			strPath = UnsafeFolder(strPath)
			Dim strPaths() As String
			strPaths = Directory.GetDirectories(strPath)
			For i As Integer = 0 To strPaths.Length - 1
				strPaths(i) = SafeFolder(strPaths(i))
			Next

			Return strPaths
		Catch ex As Exception
			Return New String() {}
		End Try
	End Function

	''' <summary>
	''' Returns the last path segment, ignoring a trailing separator: "C:\a\b\" and "C:\a\b" both
	''' give "b".
	''' </summary>
	Public Shared Function GetFolderName(ByVal strFileName As String) As String
		If strFileName.EndsWith("\") OrElse strFileName.EndsWith("/") Then
			strFileName = strFileName.Substring(0, strFileName.Length - 1)
		End If

		Dim idx As Integer = strFileName.LastIndexOfAny("\/".ToCharArray)
		If idx > 0 Then
			strFileName = strFileName.Substring(idx + 1)
		End If

		Return strFileName

	End Function

	''' <summary>
	''' Strips strBaseFolder when it is a case-insensitive prefix of the path. The base's trailing
	''' separator decides whether a separator is left: "C:\Base\x\f" with "c:\base\" gives "x\f",
	''' but with "c:\base" gives "\x\f". Either input empty, or a path outside the base, gives "".
	''' </summary>
	Public Shared Function CreateRelativePath(ByVal strAbsolutePath As String, ByVal strBaseFolder As String) As String
		If strAbsolutePath.Length = 0 Or strBaseFolder.Length = 0 Then
			Return ""
		ElseIf strAbsolutePath.ToLower.IndexOf(strBaseFolder.ToLower) = 0 Then
			strAbsolutePath = strAbsolutePath.Substring(strBaseFolder.Length)
			Return strAbsolutePath
		Else
			Return ""
		End If
	End Function

	''' <summary>
	''' Works through the late-bound WScript.Shell COM object. Any error jumps to L1, which sets
	''' False and resumes at L0; the Resume clears the error state before the shortcut reference is
	''' released.
	''' </summary>
	Public Shared Function CreateShortcut(ByVal strShortcutFile As String, ByVal strShortcutTo As String, ByVal strDescrition As String) As Boolean
		On Error GoTo L1

		Dim shell As Object = CreateObject("WScript.Shell")

		Dim shortcut As Object = shell.CreateShortcut(strShortcutFile)
		shortcut.TargetPath = strShortcutTo
		shortcut.Description = strDescrition
		shortcut.RelativePath = strShortcutTo
		shortcut.Save()

		CreateShortcut = True
L0:
		shortcut = Nothing
		Exit Function
L1:
		CreateShortcut = False
		Resume L0
	End Function

	''' <summary>
	''' Writes the attributes only when the ReadOnly bit differs from bolSet, and keeps all other
	''' attribute bits. It then reads them back, so the result reflects what the file system holds.
	''' A folder path fails File.Exists and gives False.
	''' </summary>
	Public Shared Function SetReadonlyStatus(ByVal strPath As String, ByVal bolSet As Boolean) As Boolean

		Try
			If File.Exists(strPath) Then

				Dim attrs As FileAttributes = File.GetAttributes(strPath)
				If CBool((attrs And FileAttributes.ReadOnly) = FileAttributes.ReadOnly) <> bolSet Then
					If bolSet Then
						attrs = (attrs Or FileAttributes.ReadOnly)
					Else
						attrs = (attrs And (Not FileAttributes.ReadOnly))
					End If
					File.SetAttributes(strPath, attrs)
				End If

				attrs = File.GetAttributes(strPath)
				If CBool((attrs And FileAttributes.ReadOnly) = FileAttributes.ReadOnly) = bolSet Then
					Return True
				Else
					Return False
				End If

			Else
				Return False
			End If
		Catch ex As System.Exception
			Return False
		End Try
	End Function

	Public Shared Function GetWindowsFolder() As String
		Dim strBuffer As String = New String(Convert.ToChar(0), MAX_PATH)

		' A positive return is the number of characters written and trims the NUL-filled buffer,
		' after which SafeFolder appends the separator.
		Dim i As Integer = APIGetWindowsDirectory(strBuffer, MAX_PATH)
		If i > 0 Then
			strBuffer = strBuffer.Substring(0, i)
		End If
		strBuffer = SafeFolder(strBuffer)

		Return strBuffer
	End Function

	''' <summary>
	''' Returns the root with its trailing separator. A UNC path gives server and share:
	''' "\\srv\share\d\f" gives "\\srv\share\". A local path gives the part up to its first "\":
	''' "C:\d\f" gives "C:\". A UNC path with no "\" after the share gives "", and inputs under two
	''' characters throw in Substring, which the Catch also turns into "".
	''' </summary>
	Public Shared Function GetDrive(ByVal strFileName As String) As String
		Try
			Dim i As Integer
			If strFileName.Substring(0, 2) = "\\" Then
				i = strFileName.IndexOf("\", 2)
				If i > 1 Then
					i = strFileName.IndexOf("\", i + 1)
					If i > 1 Then
						Return strFileName.Substring(0, i + 1)
					Else
						Return ""
					End If
				Else
					Return ""
				End If
			Else
				i = strFileName.IndexOf("\")
				If i > 1 Then
					Return strFileName.Substring(0, i + 1)
				Else
					Return ""
				End If
			End If
		Catch ex As Exception
			Return ""
		End Try
	End Function

	Public Shared Function GetDriveSerialNumber(ByVal strPath As String) As Integer
		Const MAX_FILENAME_LENGTH As Integer = 255
		Dim serno As Integer
		Dim compLength As Integer
		Dim sysFlags As Integer
		Dim volName As New StringBuilder(MAX_FILENAME_LENGTH)
		Dim fsName As New StringBuilder(MAX_FILENAME_LENGTH)

		' Invokes the GetVolumenInformation function to retrieve the 
		' system information. 
		GetVolumeInformation(strPath, volName, volName.Capacity, serno, _
			 compLength, sysFlags, fsName, fsName.Capacity)

		' The volume serial is an unsigned 32-bit value, so it can come out negative in an
		' Integer; Math.Abs drops that sign.
		Return Math.Abs(serno)
	End Function

	Public Shared Function GetUNCPath(ByVal strPath As String) As String
		Dim szBuffer As New StringBuilder(2048)
		Dim length As Integer = szBuffer.Capacity
		Dim strResult As String

		' Paths already starting with "\\" pass through. Otherwise the first two characters are
		' looked up as a drive, and the remote name loses its trailing separator before the rest
		' of the path is appended: "X:\d\f" with X: mapped to "\\srv\share" gives
		' "\\srv\share\d\f". A failed lookup falls back to the input.
		If strPath.Length > 2 And strPath.Substring(0, 2) = "\\" Then
			strResult = strPath
		ElseIf (WNetGetConnection(strPath.Substring(0, 2), szBuffer, length) = 0) Then
			strResult = UnsafeFolder(szBuffer.ToString) & strPath.Substring(2)
		Else
			strResult = ""
		End If
		If strResult.Length = 0 Then strResult = strPath

		Return strResult
	End Function

	''' <summary>
	''' Reduces a path, after GetUNCPath, to "\\server\share\": "\\srv\share\d\f" gives
	''' "\\srv\share\", and "\\srv\share" gains the final "\". Local paths and unmapped drives come
	''' back as GetUNCPath returned them.
	''' </summary>
	Public Shared Function GetShareName(ByVal strPath As String) As String
		strPath = GetUNCPath(strPath)

		If strPath.Length > 2 And strPath.Substring(0, 2) = "\\" Then
			' the server end is from 0 to first \
			' the share name is from first \ to second \
			Dim serverEnd As Integer = strPath.IndexOf("\", 2)
			Dim shareNameEnd As Integer = strPath.IndexOf("\", serverEnd + 1)
			If shareNameEnd < 0 Then shareNameEnd = strPath.Length
			Dim shareName As String = strPath.Substring(serverEnd + 1, shareNameEnd - serverEnd - 1)
			strPath = strPath.Substring(0, serverEnd + 1) & shareName
			If strPath.Substring(strPath.Length - 1, 1) <> "\" Then
				strPath = strPath & "\"
			End If
		End If
		Return strPath
	End Function

	Public Shared Function IsNetworkPath(ByVal strPath As String) As Boolean
		' A mapped drive counts as a network path, because GetUNCPath has already turned it into a
		' "\\" path.
		strPath = GetUNCPath(strPath)

		If strPath.Length > 2 And strPath.Substring(0, 2) = "\\" Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Both sides go through GetUNCPath, so a mapped drive and its UNC form compare equal. Each
	''' then ends in a separator, so the prefix test respects whole names: parent "C:\a" against
	''' "C:\ab" compares "C:\a\" with "C:\ab" and fails, while "C:\a\b" passes. A folder counts as
	''' its own subfolder.
	''' </summary>
	Public Shared Function IsSubFolderExact(ByVal strParentFolder As String, ByVal strChildFolder As String) As Boolean
		Try
			strParentFolder = SafeFolder(GetUNCPath(strParentFolder))
			strChildFolder = SafeFolder(GetUNCPath(strChildFolder))
			If strParentFolder.Length <= strChildFolder.Length Then
				strChildFolder = strChildFolder.Substring(0, strParentFolder.Length)
				Return (String.Compare(strParentFolder, strChildFolder, True) = 0)
			Else
				Return False
			End If
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Uses the same whole-name prefix test as IsSubFolderExact, but the shorter of the two paths
	''' is taken as the parent, so the order of the arguments does not matter.
	''' </summary>
	Public Shared Function IsSubFolderEither(ByVal strFolder1 As String, ByVal strFolder2 As String) As Boolean
		Try
			strFolder1 = SafeFolder(GetUNCPath(strFolder1))
			strFolder2 = SafeFolder(GetUNCPath(strFolder2))

			Dim strShortFolder As String
			Dim strLongFolder As String
			If strFolder1.Length < strFolder2.Length Then
				strShortFolder = strFolder1
				strLongFolder = strFolder2
			Else
				strShortFolder = strFolder2
				strLongFolder = strFolder1
			End If
			strLongFolder = strLongFolder.Substring(0, strShortFolder.Length)

			Return (String.Compare(strShortFolder, strLongFolder, True) = 0)
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Returns the tail of the longer folder below the shorter, with its trailing separator: "C:\a"
	''' and "C:\a\b\c" give "b\c\". Equal folders and unrelated folders both give "".
	''' </summary>
	Public Shared Function GetSubFolderName(ByVal strFolder1 As String, ByVal strFolder2 As String) As String
		On Error Resume Next
		strFolder1 = SafeFolder(GetUNCPath(strFolder1))
		strFolder2 = SafeFolder(GetUNCPath(strFolder2))

		Dim strShortFolder As String
		Dim strLongFolder As String
		If strFolder1.Length < strFolder2.Length Then
			strShortFolder = strFolder1
			strLongFolder = strFolder2
		Else
			strShortFolder = strFolder2
			strLongFolder = strFolder1
		End If

		Dim bolIsSubFolderEither As Boolean = (String.Compare(strShortFolder, strLongFolder.Substring(0, strShortFolder.Length), True) = 0)
		If bolIsSubFolderEither Then
			Return strLongFolder.Substring(strShortFolder.Length)
		Else
			Return ""
		End If
	End Function

	''' <summary>
	''' Besides the GetUNCPath and trailing-separator steps, backslashes become "/" on both sides,
	''' so "C:\a" and "c:/a/" compare equal. Empty inputs skip the normalizing and equal only each
	''' other.
	''' </summary>
	Public Shared Function IsFolderEqual(ByVal strFolder1 As String, ByVal strFolder2 As String) As Boolean
		On Error Resume Next

		If strFolder1.Length > 0 Then
			strFolder1 = SafeFolder(GetUNCPath(strFolder1))
		End If
		If strFolder2.Length > 0 Then
			strFolder2 = SafeFolder(GetUNCPath(strFolder2))
		End If
		Return (String.Compare(strFolder1.Replace("\", "/"), strFolder2.Replace("\", "/"), True) = 0)
	End Function

	''' <summary>
	''' Unlike IsFolderEqual, this only resolves mapped drives; separators are compared as written,
	''' ignoring case.
	''' </summary>
	Public Shared Function IsFileEqual(ByVal strFile1 As String, ByVal strFile2 As String) As Boolean
		On Error Resume Next

		If strFile1.Length > 0 Then
			strFile1 = GetUNCPath(strFile1)
		End If
		If strFile2.Length > 0 Then
			strFile2 = GetUNCPath(strFile2)
		End If
		Return (String.Compare(strFile1, strFile2, True) = 0)
	End Function

	''' <summary>
	''' Joins with one separator even when the relative part starts with a single "\": "sub\f" and
	''' "\sub\f" with "C:\base" both give "C:\base\sub\f". An empty input on either side gives "".
	''' </summary>
	Public Shared Function CreateAbsolutePath(ByVal strRelativePath As String, ByVal strBaseFolder As String) As String
		If strRelativePath.Length = 0 Or strBaseFolder.Length = 0 Then
			Return ""
		End If

		strBaseFolder = FileSystemWrapper.SafeFolder(strBaseFolder)
		If strRelativePath.Substring(0, 1) = "\" Then strRelativePath = strRelativePath.Substring(1)
		Return strBaseFolder & strRelativePath
	End Function

	''' <summary>
	''' Anything not absolute counts as relative, including empty strings and Nothing.
	''' </summary>
	Public Shared Function IsRelativePath(ByVal strPath As String) As Boolean
		Return Not IsAbsolutePath(strPath)
	End Function

	''' <summary>
	''' A path is absolute when it is UNC, starts with "/", or has a drive letter followed by ":\".
	''' "C:" and "C:f" count as relative. For a two-character string, Substring(1, 2) throws, and
	''' the Catch returns False.
	''' </summary>
	Public Shared Function IsAbsolutePath(ByVal strPath As String) As Boolean
		Try
			If strPath.Length < 2 Then
				Return False
			ElseIf strPath.Substring(0, 2) = "\\" OrElse strPath.Substring(0, 1) = "/" Then
				Return True
			ElseIf strPath.Substring(1, 2) = ":\" Then
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Silent mode deletes the folder and its contents permanently, without UI. Otherwise the shell
	''' shows its dialogs and sends the folder to the recycle bin; a user cancel throws and lands in
	''' the Catch like any other error.
	''' </summary>
	Public Shared Function DeleteFolder(ByVal strFolder As String, ByVal bolSilent As Boolean) As Boolean
		Dim bolSuccess As Boolean
		Try
			Dim MyComputer As New Devices.Computer
			strFolder = UnsafeFolder(strFolder)

			If bolSilent Then
				MyComputer.FileSystem.DeleteDirectory(strFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
			Else
				MyComputer.FileSystem.DeleteDirectory(strFolder, UIOption.AllDialogs, RecycleOption.SendToRecycleBin, UICancelOption.ThrowException)
			End If

			bolSuccess = True

		Catch ex As System.Exception
			bolSuccess = False
		End Try

		If Not bolSuccess Then
			Try
				' Directory.Delete without recursion removes only an empty folder.
				System.IO.Directory.Delete(strFolder)
			Catch ex As System.Exception
				bolSuccess = False
			End Try
		End If

		Return bolSuccess
	End Function

	Public Shared Function DeleteFile(ByVal strFileName As String) As Boolean
		Try
			File.Delete(strFileName)

			Return True

		Catch ex As System.Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Both paths lose their trailing separator first. Silent mode overwrites files already in the
	''' destination; dialog mode lets the shell ask, and a cancel throws into the Catch.
	''' </summary>
	Public Shared Function CopyFolder(ByVal strSourceFolder As String, ByVal strDestinationFolder As String, ByVal bolSilent As Boolean) As Boolean
		Try
			Dim MyComputer As New Devices.Computer

			strSourceFolder = UnsafeFolder(strSourceFolder)
			strDestinationFolder = UnsafeFolder(strDestinationFolder)

			If bolSilent Then
				MyComputer.FileSystem.CopyDirectory(strSourceFolder, strDestinationFolder, True)
			Else
				MyComputer.FileSystem.CopyDirectory(strSourceFolder, strDestinationFolder, UIOption.AllDialogs, UICancelOption.ThrowException)
			End If

			Return True

		Catch ex As System.Exception
			Return False
		End Try
	End Function

	Public Shared Function CopyFile(ByVal strSourceFile As String, ByVal strDestinationFile As String, ByVal bolSilent As Boolean) As Boolean
		Try
			Dim MyComputer As New Computer
			Dim colFiles As IEnumerable
			Dim bolMultifileFormat As Boolean
			Dim strSourceFile2 As String
			Dim strDestinationFile2 As String
			' A "*" or "?" turns the file part into a search pattern over the top level of its
			' folder. Each match goes to strDestinationFile plus its own name, so the destination
			' must then be a folder ending in a separator: "C:\in\*.txt" to "D:\out\" copies
			' "C:\in\a.txt" to "D:\out\a.txt".
			If strSourceFile.Contains("*") OrElse strSourceFile.Contains("?") Then
				colFiles = MyComputer.FileSystem.GetFiles(GetFolder(strSourceFile), FileIO.SearchOption.SearchTopLevelOnly, GetFile(strSourceFile))
				bolMultifileFormat = True
			Else
				colFiles = New String() {strSourceFile}
				bolMultifileFormat = False
			End If
			For Each strSourceFile2 In colFiles
				If bolMultifileFormat Then
					strDestinationFile2 = strDestinationFile & GetFile(strSourceFile2)
				Else
					strDestinationFile2 = strDestinationFile
				End If
				If bolSilent Then
					' Silent copies overwrite an existing target file.
					MyComputer.FileSystem.CopyFile(strSourceFile2, strDestinationFile2, True)
				Else
					MyComputer.FileSystem.CopyFile(strSourceFile2, strDestinationFile2, UIOption.AllDialogs, UICancelOption.ThrowException)
				End If
			Next

			Return True

		Catch ex As System.Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Silent mode overwrites an existing destination file. In dialog mode a cancel throws, and
	''' either kind of failure returns False.
	''' </summary>
	Public Shared Function MoveFile(ByVal strSourceFile As String, ByVal strDestinationFile As String, ByVal bolSilent As Boolean) As Boolean
		Try
			Dim MyComputer As New Devices.Computer

			If bolSilent Then
				MyComputer.FileSystem.MoveFile(strSourceFile, strDestinationFile, True)
			Else
				MyComputer.FileSystem.MoveFile(strSourceFile, strDestinationFile, UIOption.AllDialogs, UICancelOption.ThrowException)
			End If

			Return True

		Catch ex As System.Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Moves the contents, not the folder itself: first each subfolder, then each top-level file,
	''' goes under strDestinationFolder by its own name. The emptied source is then deleted
	''' recursively without UI, and success is judged by whether the destination exists.
	''' </summary>
	Public Shared Function MoveFolder(ByVal strSourceFolder As String, ByVal strDestinationFolder As String, ByVal bolSilent As Boolean) As Boolean
		Try
			Dim MyComputer As New Devices.Computer
			Dim strSource As String
			Dim strDestination As String
			strSourceFolder = UnsafeFolder(strSourceFolder)
			strDestinationFolder = UnsafeFolder(strDestinationFolder)
			For Each strSource In MyComputer.FileSystem.GetDirectories(strSourceFolder)
				strDestination = SafeFolder(strDestinationFolder) & GetFolderName(strSource)

				If bolSilent Then
					MyComputer.FileSystem.MoveDirectory(strSource, strDestination, True)
				Else
					MyComputer.FileSystem.MoveDirectory(strSource, strDestination, UIOption.AllDialogs, UICancelOption.ThrowException)
				End If
			Next
			For Each strSource In MyComputer.FileSystem.GetFiles(strSourceFolder, FileIO.SearchOption.SearchTopLevelOnly)
				strDestination = SafeFolder(strDestinationFolder) & GetFile(strSource)

				If bolSilent Then
					MyComputer.FileSystem.MoveFile(strSource, strDestination, True)
				Else
					MyComputer.FileSystem.MoveFile(strSource, strDestination, UIOption.AllDialogs, UICancelOption.ThrowException)
				End If
			Next
			DeleteFolder(strSourceFolder, True)

			Return FolderExists(strDestinationFolder)

		Catch ex As System.Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' An existing folder counts as success. Otherwise CreateDirectory builds any missing parents,
	''' and the folder is checked again.
	''' </summary>
	Public Shared Function CreateFolder(ByVal strPath As String) As Boolean
		Try
			If Not FolderExists(strPath) Then
				System.IO.Directory.CreateDirectory(strPath)
				Return FolderExists(strPath)
			Else
				Return True
			End If
		Catch ex As System.Exception
			Return False
		End Try
	End Function

	Public Shared Function FileExists(ByVal strPath As String) As Boolean
		Try
			If strPath.Length > 0 Then
				Return File.Exists(strPath)
			Else
				Return False
			End If
		Catch ex As System.Exception
			Return False
		End Try
	End Function

	Public Shared Function FolderExists(ByVal strPath As String) As Boolean
		Try
			If strPath.Length > 0 Then
				' The trailing separator is removed, so "C:\a\" and "C:\a" behave alike. Empty
				' strings and Nothing give False.
				Return Directory.Exists(UnsafeFolder(strPath))
			Else
				Return False
			End If
		Catch ex As System.Exception
			Return False
		End Try
	End Function

	Public Shared Function GetProgramFilesFolder() As String
		Try
			' ExpandEnvironmentVariables leaves an undefined variable as written, so where
			' ProgramW6432 is unset the literal "%ProgramW6432%" comes back, not "".
			Return Environment.ExpandEnvironmentVariables("%ProgramW6432%")
		Catch ex As System.Exception
			Return ""
		End Try
	End Function

	Public Shared Function GetProgramFilesX86Folder() As String
		Try
			' As with GetProgramFilesFolder, an unset variable yields its literal text.
			Return Environment.ExpandEnvironmentVariables("%ProgramFiles(x86)%")
		Catch ex As System.Exception
			Return ""
		End Try
	End Function

	Public Shared Function IsDropboxConflict(ByVal strFileName As String) As Boolean
		Try
			Dim bolDropboxConflict As Boolean = False
			' Matches " conflict" anywhere in the lowercased string, the folder part included.
			If strFileName.ToLower.Contains(" conflict") Then
				bolDropboxConflict = True
			End If

			Return bolDropboxConflict

		Catch ex As System.Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Treats the name as a conflict copy when cutting it at some hyphen, keeping the extension,
	''' names an existing file in the same folder: "C:\d\report-PC.docx" checks for
	''' "C:\d\report.docx". Each pass searches from one past the previous hyphen, starting at index
	''' 1, so a hyphen at index 0 is never a cut point. The loop ends at the first hit or when no
	''' hyphen remains.
	''' </summary>
	Public Shared Function IsOneDriveConflict(ByVal strFileName As String) As Boolean
		Try
			Dim bolOneDriveConflict As Boolean = False
			Dim intCount As Integer = 0
			Dim strFileNoExt As String
			Dim strCheckFileName As String
			Do
				strFileNoExt = GetFileNoExtension(strFileName)
				intCount = strFileNoExt.IndexOf("-", intCount + 1)
				If intCount > 0 Then
					strCheckFileName = GetFolder(strFileName) & strFileNoExt.Substring(0, intCount) & "." & GetFileExtension(strFileName)
					If FileExists(strCheckFileName) Then
						bolOneDriveConflict = True
					End If
				End If
			Loop While Not bolOneDriveConflict AndAlso intCount > 0

			Return bolOneDriveConflict

		Catch ex As System.Exception
			Return False
		End Try
	End Function

	Public Shared Function GetTempFolder() As String
		Dim strTempFolder As String

		Try
			strTempFolder = IO.Path.GetTempPath()
		Catch ex As System.Exception
			strTempFolder = ""
		End Try

		' The fixed fallback keeps the trailing-separator form of Path.GetTempPath, and is used
		' when that call fails or returns empty.
		If strTempFolder.Length = 0 Then
			strTempFolder = "C:\Temp\"
		End If

		Return strTempFolder
	End Function

	Public Shared Function GetTempFileName() As String

		Try
			' Path.GetTempFileName creates an empty file in the temp folder; only that file's name
			' is returned, without the folder.
			Return FileSystemWrapper.GetFile(IO.Path.GetTempFileName())
		Catch ex As System.Exception
			Return ""
		End Try
	End Function

	Public Shared Function GetFirstFolderThatExists(ByVal strPath As String) As String
		Dim strFolder As String
		Try
			strFolder = strPath
			Dim strParent As String
			' Climbs parent by parent until a folder exists. When GetParentFolder can no longer
			' shorten the path, its result equals the input and becomes "", which ends the loop.
			' If nothing along the way exists, the original path is returned rather than "".
			Do Until FolderExists(strFolder) = True Or strFolder.Length = 0
				strParent = GetParentFolder(strFolder)
				If strParent = strFolder Then strParent = ""
				strFolder = strParent
			Loop

		Catch ex As System.Exception
			strFolder = ""
		End Try
		If Not FolderExists(strFolder) Then strFolder = strPath

		Return strFolder
	End Function

	Public Shared Function GetGoogleDriveFileStreamPath() As String
		Dim objRegistryKey As RegistryKey = Nothing
		Dim strMountPoint As String = ""
		Dim colRegistryKeys As RegistryKey()
		Dim colSubKeys As String()
		Dim intIndex As Integer
		' Reads MountPoint from three places in order, the policy key under LocalMachine, then the
		' CurrentUser key, then the LocalMachine key, and stops at the first non-empty value. A
		' missing key or value, or an access error, gives "" for that place.
		colRegistryKeys = New RegistryKey() {Microsoft.Win32.Registry.LocalMachine, Microsoft.Win32.Registry.CurrentUser, Microsoft.Win32.Registry.LocalMachine}
		colSubKeys = New String() {"Software\Policies\Google\DriveFS\Share", "Software\Google\DriveFS\Share", "Software\Google\DriveFS\Share"}
		For intIndex = colRegistryKeys.GetLowerBound(0) To colRegistryKeys.GetUpperBound(0)
			Try
				objRegistryKey = colRegistryKeys(intIndex).OpenSubKey(colSubKeys(intIndex), RegistryKeyPermissionCheck.ReadSubTree, RegistryRights.QueryValues)
				If Not (objRegistryKey Is Nothing) Then
					strMountPoint = CType(objRegistryKey.GetValue("MountPoint"), String)
				End If
			Catch ex As System.Exception
				strMountPoint = ""
			Finally
				' OpenSubKey gives Nothing for a missing key, so Close can throw here. The
				' exception is swallowed so that the next place is still tried.
				Try
					objRegistryKey.Close()
				Catch ex As System.Exception
					' Do nothing
				End Try
			End Try
			If (strMountPoint Is Nothing) Then strMountPoint = ""
			If (strMountPoint.Length > 0) Then Exit For
		Next

		If (strMountPoint Is Nothing) Then
			strMountPoint = ""
		ElseIf (strMountPoint.Length > 0) Then
			strMountPoint = FileSystemWrapper.SafeFolder(strMountPoint)
		End If
		Return strMountPoint
	End Function

	''' <summary>
	''' Reads the registry on every call. A folder counts when it is the mount point or lies below
	''' it, as tested by IsSubFolderExact.
	''' </summary>
	Public Shared Function IsGoogleDriveFileStreamFolder(ByVal strFolder As String) As Boolean
		Dim strGoogleDriveFileStreamPath As String
		strGoogleDriveFileStreamPath = GetGoogleDriveFileStreamPath()
		If (strGoogleDriveFileStreamPath.Length > 0) Then
			Return IsSubFolderExact(strGoogleDriveFileStreamPath, strFolder)
		Else
			Return False
		End If
	End Function

	Public Shared Function GetDateModified(ByVal strFileName As String) As DateTime
		Dim dat As DateTime

		Try
			dat = File.GetLastWriteTime(strFileName)
			Return dat
		Catch ex As System.Exception
			' Any exception from File.GetLastWriteTime gives this fixed sentinel date instead.
			dat = #1/1/1900#
			Return dat
		End Try
	End Function

	Public Shared Function GetDropboxFolder() As String
		Dim strDropboxText As String = ""
		Dim strDropboxInfoFile As String
		Dim objFileStream As Stream = Nothing
		Dim objStreamReader As StreamReader = Nothing
		Dim intPathStart As Integer = 0
		Dim intPathEnd As Integer = 0

		Dim strDropboxFolder As String
		Try
			strDropboxFolder = ""

			' Looks for info.json under the roaming application data folder, then under the local
			' one. The first "path" value is pulled from its text by plain string search, not by a
			' JSON parser.
			strDropboxInfoFile = FileSystemWrapper.SafeFolder(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)) & "Dropbox\info.json"
			If FileSystemWrapper.FileExists(strDropboxInfoFile) = False Then
				strDropboxInfoFile = FileSystemWrapper.SafeFolder(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)) & "Dropbox\info.json"
				If FileSystemWrapper.FileExists(strDropboxInfoFile) = False Then
					strDropboxInfoFile = ""
				End If
			End If

			If Not strDropboxInfoFile Is Nothing AndAlso strDropboxInfoFile.Length > 0 AndAlso _
			   FileSystemWrapper.FileExists(strDropboxInfoFile) Then
				objFileStream = New FileStream(strDropboxInfoFile, FileMode.Open, FileAccess.Read, FileShare.Read)
				objStreamReader = New StreamReader(objFileStream)
				strDropboxText = objStreamReader.ReadToEnd()
				Try
					objStreamReader.Close()
				Catch ex As System.Exception
					'Do Nothing
				End Try
				Try
					objFileStream.Close()
				Catch ex As System.Exception
					'Do Nothing
				End Try
				objStreamReader = Nothing
				objFileStream = Nothing

				intPathStart = 0
				intPathEnd = 0
				' The whole text is lowercased before the search, so the key match ignores case,
				' but the returned folder is lowercase as well.
				strDropboxText = strDropboxText.ToLower
				' intPathStart ends just after the colon. intPathEnd finds the value's opening
				' quote first, then its closing quote, and a key found at index 0 is not accepted.
				intPathStart = strDropboxText.IndexOf("""path"":")
				If intPathStart > 0 Then
					intPathStart = intPathStart + """path"":".Length
					intPathEnd = strDropboxText.IndexOf("""", intPathStart)
					intPathEnd = strDropboxText.IndexOf("""", intPathEnd + 1)
				End If

				If intPathStart > 0 And intPathEnd > 0 Then
					' For the text "path": "c:\\sync\\box", the substring is " "c:\\sync\\box"".
					' Trimming and unquoting give c:\\sync\\box, and SafeFolder appends "\".
					' Collapsing the doubled backslashes, which undoes the JSON escaping, then
					' yields c:\sync\box\.
					strDropboxFolder = strDropboxText.Substring(intPathStart, intPathEnd - intPathStart + 1)
					strDropboxFolder = strDropboxFolder.Trim
					If strDropboxFolder.StartsWith("""") Then strDropboxFolder = strDropboxFolder.Substring(1)
					If strDropboxFolder.EndsWith("""") Then strDropboxFolder = strDropboxFolder.Substring(0, strDropboxFolder.Length - 1)
					strDropboxFolder = strDropboxFolder.Trim
					strDropboxFolder = FileSystemWrapper.SafeFolder(strDropboxFolder)
					strDropboxFolder = strDropboxFolder.Replace("\\", "\")
				End If
			End If

			Return strDropboxFolder

		Catch ex As System.Exception
			Return ""
		End Try
	End Function

	Public Shared Function GetOneDriveFolder() As String
		Dim strOneDriveFolder As String
		Try
			' Reads UserFolder under the current user's SkyDrive key through
			' RegistryWrapper.GetString, with "" as the default. A separator is added when a value
			' is found, and any exception gives "".
			strOneDriveFolder = RegistryWrapper.GetString(Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\SkyDrive", "UserFolder", "")
			If strOneDriveFolder.Length > 0 Then strOneDriveFolder = FileSystemWrapper.SafeFolder(strOneDriveFolder)
		Catch ex As System.Exception
			strOneDriveFolder = ""
		End Try
		Return strOneDriveFolder
	End Function

End Class
