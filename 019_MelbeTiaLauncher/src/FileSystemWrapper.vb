' Provides shared helpers for path strings and the Windows file system. The string functions split
' and join backslash-separated paths without touching the disk. The other functions call Win32
' (mpr.dll, kernel32) or the WScript.Shell COM object. No state is kept between calls apart from
' the constant buffer size. GetShareName builds on GetUNCPath, which maps a drive letter to its
' network path before the server and share are cut out.
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Public Class FileSystemWrapper

  ' Add a compiler constant for the maximum path length allowed.
  Private Const MAX_PATH As Int32 = 260

  ' DllImport to retrieve the UNC path for a drive.
  <DllImport("mpr.dll", EntryPoint:="WNetGetConnection", CharSet:=CharSet.Unicode, SetLastError:=True)> _
  Private Shared Function WNetGetConnection( _
    <MarshalAs(UnmanagedType.LPTStr)> ByVal localName As String, _
    <MarshalAs(UnmanagedType.LPTStr)> ByVal remoteName As StringBuilder, _
    ByRef length As Int32 _
    ) As Int32
  End Function

  ' DllImport to retrieve drive serial numbers, volume names, etc.
  <DllImport("Kernel32.dll", EntryPoint:="GetVolumeInformation", CharSet:=CharSet.Unicode, SetLastError:=True)> _
  Private Shared Function GetVolumeInformation( _
    <MarshalAs(UnmanagedType.LPTStr)> ByVal lpRootPathName As String, _
    <MarshalAs(UnmanagedType.LPTStr)> ByVal lpVolumeNameBuffer As StringBuilder, _
    ByVal nVolumeNameSize As Int32, _
    ByRef lpVolumeSerialNumber As Int32, _
    ByRef lpMaximumComponentLength As Int32, _
    ByRef lpFileSystemFlags As Int32, _
    <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileSystemNameBuffer As StringBuilder, _
    ByVal nFileSystemNameSize As Int32 _
    ) As Int32
  End Function

  ' DllImport to retrieve the Windows directory.
  Private Declare Function APIGetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" ( _
    ByVal lpBuffer As String, _
    ByVal nSize As Integer _
    ) As Integer

  ''' <summary>
  ''' Appends a backslash when the last character is not one, so a file name can be joined directly,
  ''' e.g. "C:\App" becomes "C:\App\". On Error Resume Next suppresses any exception from the check.
  ''' </summary>
  Public Shared Function SafeFolder(strPath As String) As String

    On Error Resume Next

    If strPath.Substring(strPath.Length - 1, 1) <> "\" Then strPath = strPath & "\"

    Return strPath

  End Function

  ''' <summary>
  ''' Returns the text after the last backslash, e.g. "C:\dir\a.txt" gives "a.txt". A backslash
  ''' found only at index 0 is kept, because intPos must be above zero.
  ''' </summary>
  Public Shared Function GetFile(strFileName As String) As String

    Dim intPos As Integer

    intPos = strFileName.LastIndexOf("\")
    If intPos > 0 Then strFileName = strFileName.Substring(intPos + 1)

    Return strFileName

  End Function

  Public Shared Function GetFileNoExtension(strFileName As String) As String

    Dim intPos As Integer

    intPos = strFileName.LastIndexOf("\")
    If intPos > 0 Then strFileName = strFileName.Substring(intPos + 1)

    ' Only the last dot ends the name, so "a.b.txt" gives "a.b". A dot at index 0 is not treated
    ' as an extension start, so ".ini" stays whole.
    intPos = strFileName.LastIndexOf(".")
    If intPos > 0 Then
      strFileName = strFileName.Substring(0, intPos)

    End If

    Return strFileName

  End Function

  Public Shared Function GetFileExtension(strFileName As String) As String

    Dim intPos As Integer

    intPos = strFileName.LastIndexOf("\")
    If intPos > 0 Then strFileName = strFileName.Substring(intPos + 1)

    intPos = strFileName.LastIndexOf(".")
    ' Uses the same last-dot rule as above: "a.b.txt" gives "txt", while "readme" and ".ini" give
    ' an empty string.
    If intPos > 0 Then
      strFileName = strFileName.Substring(intPos + 1)

    Else
      strFileName = ""

    End If

    Return strFileName

  End Function

  Public Shared Function GetFolder(strFileName As String) As String

    Dim intPos As Integer
    Dim strFolder As String

    ' A trailing backslash is dropped first, so a folder path yields its parent with the separator
    ' kept. For example, "C:\dir\sub\" gives "C:\dir\". A name with no backslash gives an empty
    ' string.
    If strFileName.EndsWith("\") Then strFileName = strFileName.Substring(0, strFileName.Length - 1)

    intPos = strFileName.LastIndexOf("\")
    If intPos > 0 Then
      strFolder = strFileName.Substring(0, intPos + 1)

    Else
      strFolder = ""

    End If

    Return strFolder

  End Function

  ''' <summary>
  ''' Returns the last path element even when the path ends in a backslash, e.g. "C:\dir\sub\" gives
  ''' "sub".
  ''' </summary>
  Public Shared Function GetFolderName(strFileName As String) As String

    Dim intPos As Integer

    If strFileName.EndsWith("\") Then strFileName = strFileName.Substring(0, strFileName.Length - 1)

    intPos = strFileName.LastIndexOf("\")
    If intPos > 0 Then strFileName = strFileName.Substring(intPos + 1)

    Return strFileName

  End Function

  Public Shared Function CreateRelativePath(strAbsolutePath As String, strBaseFolder As String) As String

    Dim intBaseFolderPos As Integer

    If strAbsolutePath.Length = 0 Or strBaseFolder.Length = 0 Then
      Return ""

    End If

    ' This is a prefix match that ignores case, and the base must occur at index 0. For example,
    ' "C:\App\data\x.ini" with base "c:\app\" gives "data\x.ini". A match at any other position
    ' gives an empty string.
    intBaseFolderPos = strAbsolutePath.ToLower.IndexOf(strBaseFolder.ToLower)
    If intBaseFolderPos = 0 Then
      Return strAbsolutePath.Substring(strBaseFolder.Length)

    Else
      Return ""

    End If

  End Function

  ''' <summary>
  ''' Writes a shortcut file through the late-bound WScript.Shell COM object. Any error jumps to L1,
  ''' which sets the result to False and resumes at L0 to release the object.
  ''' </summary>
  Public Shared Function CreateShortcut(strShortcutFile As String, strShortcutTo As String, strDescrition As String) As Boolean

    On Error GoTo L1

    Dim objShell As Object = CreateObject("WScript.Shell")
    With objShell.CreateShortcut(strShortcutFile)
      .TargetPath = strShortcutTo
      .Description = strDescrition
      .RelativePath = strShortcutTo
      .Save()

    End With

    CreateShortcut = True

L0:
    objShell = Nothing
    Exit Function

L1:
    CreateShortcut = False
    Resume L0

  End Function

  ''' <summary>
  ''' Clears the read-only attribute when it is set, then rereads the attributes to report whether
  ''' the file is now writable. A missing file returns False.
  ''' </summary>
  Public Shared Function CheckReadOnlyStatus(strPath As String) As Boolean

    On Error Resume Next

    Dim eFileAttributes As FileAttributes

    If File.Exists(strPath) Then
      eFileAttributes = File.GetAttributes(strPath)
      If (eFileAttributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
        eFileAttributes = eFileAttributes And Not FileAttributes.ReadOnly
        File.SetAttributes(strPath, eFileAttributes)

      End If

      eFileAttributes = File.GetAttributes(strPath)
      If (eFileAttributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
        Return False

      Else
        Return True

      End If

    Else
      Return False

    End If

  End Function

  Public Shared Function GetWindowsFolder() As String

    ' The buffer is pre-filled with nulls. The null padding after the path is trimmed before it is
    ' returned.
    Dim strWinPath As String = New String(Chr(0), MAX_PATH)

    APIGetWindowsDirectory(strWinPath, MAX_PATH)

    Return strWinPath.TrimEnd(Chr(0))

  End Function

  Public Shared Function GetDriveSerialNumber(strPath As String) As Integer

    Dim intRet, intVolumeSerialNumber As Integer
    Dim sbVolumeName As New StringBuilder(255)
    Dim sbFileSystemName As New StringBuilder(255)

    intRet = GetVolumeInformation(strPath, sbVolumeName, sbVolumeName.Capacity, intVolumeSerialNumber, 0, 0, sbFileSystemName, sbFileSystemName.Capacity)

    ' The serial number arrives as a signed 32-bit value, and Math.Abs folds it to a non-negative
    ' number, so -5 and 5 both return 5.
    intVolumeSerialNumber = Math.Abs(intVolumeSerialNumber)

    Return intVolumeSerialNumber

  End Function

  Public Shared Function GetUNCPath(strPath As String) As String

    Dim sb As New StringBuilder(2048)
    Dim intSize As Int32 = sb.Capacity
    Dim intError As Int32
    Dim strDrive As String
    Dim strUNCPath As String

    ' A path already in \\server form is kept as it is. Otherwise the first two characters, such
    ' as "Z:", are the drive name passed to WNetGetConnection.
    If strPath.Length > 2 And strPath.Substring(0, 2) = "\\" Then
      strUNCPath = strPath

    Else
      strDrive = strPath.Substring(0, 2)
      intError = WNetGetConnection(strDrive, sb, intSize)
      If intError = 0 Then
        ' A zero result means the drive is mapped, and its remote name replaces the drive. For
        ' example, "Z:\data\f.txt" with Z: mapped to \\srv\share gives "\\srv\share\data\f.txt".
        strUNCPath = sb.ToString & strPath.Substring(2)

      Else
        strUNCPath = ""

      End If

    End If

    ' A local or unmapped drive falls back to the input path unchanged.
    If strUNCPath.Length = 0 Then strUNCPath = strPath

    Return strUNCPath

  End Function

  Public Shared Function GetShareName(strPath As String) As String

    Dim intPos As Integer

    strPath = FileSystemWrapper.GetUNCPath(strPath)

    If strPath.Length > 2 And strPath.Substring(0, 2) = "\\" Then
      ' In "\\srv\share\dir", intPos is 5, so the server part is "\\srv\" and the next separator
      ' is at 11, which cuts out "share" and gives "\\srv\share\". With no separator after the
      ' share, the share runs to the end of the string.
      intPos = strPath.IndexOf("\", 2)

      Dim strServerName As String = strPath.Substring(0, intPos + 1)
      Dim intNextPos As Integer = strPath.IndexOf("\", intPos + 1)
      If intNextPos < 0 Then intNextPos = strPath.Length
      Dim strShareName As String = strPath.Substring(intPos + 1, intNextPos - intPos - 1)

      strPath = strServerName & strShareName
      If strPath.Substring(strPath.Length - 1, 1) <> "\" Then strPath = strPath & "\"

    End If

    Return strPath

  End Function

End Class
