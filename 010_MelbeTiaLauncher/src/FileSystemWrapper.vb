Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices
''' <summary>
''' All members are Shared. Most of them swallow errors and return "", False or an empty array
''' instead of throwing.
''' </summary>
Public Class FileSystemWrapper

    ''' <summary>
    ''' Extended-length prefixes let the Windows path APIs accept paths longer than MAX_PATH.
    ''' </summary>
    Private Const LONG_PATH_PREFIX_UNC As String = "\\?\UNC\"
    Private Const LONG_PATH_PREFIX_NON_UNC As String = "\\?\"
    Private Const MAX_PATH As Integer = 260

#Region "DLL Imports"
    <DllImport("mpr.dll", EntryPoint:="WNetGetConnection", CharSet:=CharSet.Unicode, SetLastError:=True)> _
    Private Shared Function WNetGetConnection(<MarshalAs(UnmanagedType.LPTStr)> ByVal localName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal remoteName As System.Text.StringBuilder, ByRef length As Integer) As Integer
    End Function

    <DllImport("Kernel32.dll", EntryPoint:="GetVolumeInformation", CharSet:=CharSet.Unicode, SetLastError:=True)> _
    Private Shared Function GetVolumeInformation(<MarshalAs(UnmanagedType.LPTStr)> ByVal lpRootPathName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpVolumeNameBuffer As System.Text.StringBuilder, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileSystemNameBuffer As System.Text.StringBuilder, ByVal nFileSystemNameSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' Declare strings marshal as ANSI by default, so GetWindowsDirectory names its ANSI entry
    ''' point; the path calls are Unicode, as only those take the extended-length prefix. Each
    ''' writes its result into the preallocated String passed as the buffer.
    ''' </summary>
    Private Declare Function APIGetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Private Declare Unicode Function APIGetLongPathName Lib "Kernel32" Alias "GetLongPathNameW" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer

    Private Declare Unicode Function APIGetShortPathName Lib "Kernel32" Alias "GetShortPathNameW" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer
#End Region

    ''' <summary>
    ''' An empty string stays empty. Nothing throws on Length, is caught, and is returned as
    ''' Nothing.
    ''' </summary>
    Public Shared Function SafeFolder(ByVal strPath As String) As String
        ' The lack of a trailing slash on a folder
        ' name causes endless problems so this makes
        ' certain that it is always present.
        Try
            If strPath.Length > 0 Then
                If "\/".IndexOf(strPath.Substring(strPath.Length - 1, 1)) < 0 Then
                    strPath &= Path.DirectorySeparatorChar
                End If
            End If
        Catch ex As Exception
        End Try
        Return strPath
    End Function

    ''' <summary>
    ''' Only one trailing backslash is removed. An empty or Nothing input throws inside
    ''' Substring and is returned unchanged.
    ''' </summary>
    Public Shared Function UnsafeFolder(ByVal strPath As String) As String
        ' Remove a trailing slash from a folder name if
        ' one is present.
        On Error Resume Next

        If strPath.Substring(strPath.Length - 1, 1) = "\" Then
            strPath = strPath.Substring(0, strPath.Length - 1)
        End If
        Return strPath
    End Function

    ''' <summary>
    ''' The folder part is short only when the full path is longer than MAX_PATH, and the file
    ''' part always keeps its long name.
    ''' </summary>
    Public Shared Function GetShortPathFileName(ByVal strFile As String) As String
        ' Get a file name using both the short folder
        ' and file names.
        Return FileSystemWrapper.GetFolder( _
            FileSystemWrapper.GetShortFileName(strFile)) & _
            FileSystemWrapper.GetFile(strFile)
    End Function

    Public Shared Function GetShortFileName(ByVal strFile As String) As String
        ' Given a file with a long path, return one with a short
        ' path.  For example, C:\Documents and Settings\User
        ' becomes C:\Docume~1\User.
        On Error Resume Next

        Dim strShortPath As String
        Dim sbShortName As System.Text.StringBuilder
        Dim intResult As Integer
        Dim strFileFixed As String
        Dim strShortFileName As String

        ' Only paths longer than MAX_PATH (260) are shortened. Any shorter path is returned
        ' exactly as given, even if it has long folder names.
        If strFile.Length > MAX_PATH Then
            sbShortName = New System.Text.StringBuilder(MAX_PATH)
            ' Insert with count MAX_PATH makes the string exactly 260 characters long. That
            ' length is passed to the API as the buffer size, and the API writes the short
            ' name over the start of it.
            sbShortName.Insert(0, 0, MAX_PATH)
            strShortPath = sbShortName.ToString

            ' Prefixing lets the API accept paths past MAX_PATH. A share path swaps its
            ' leading "\\" for the UNC prefix, so \\server\share\f becomes
            ' \\?\UNC\server\share\f.
            If strFile.Length > 2 AndAlso strFile.Substring(0, 2) = "\\" Then
                strFileFixed = LONG_PATH_PREFIX_UNC & strFile.Substring(2)
            Else
                strFileFixed = LONG_PATH_PREFIX_NON_UNC & strFile
            End If

            intResult = APIGetShortPathName(strFileFixed, _
                strShortPath, strShortPath.Length)

            If intResult <> 0 Then
                strShortFileName = strShortPath.Substring(0, intResult).Trim
            Else
                ' If the API fails, the prefixed input is kept. The prefix is stripped below,
                ' so the caller gets the original path back.
                strShortFileName = strFileFixed
            End If


            ' The UNC prefix is tested first because "\\?\UNC\" also starts with "\\?\".
            ' Testing the shorter prefix first would leave "UNC\" at the front of the result.
            If String.Compare(strShortFileName.Substring(0, LONG_PATH_PREFIX_UNC.Length), _
                LONG_PATH_PREFIX_UNC, True) = 0 Then
                strShortFileName = "\\" & strShortFileName.Substring(LONG_PATH_PREFIX_UNC.Length)
            ElseIf String.Compare(strShortFileName.Substring(0, LONG_PATH_PREFIX_NON_UNC.Length), _
                    LONG_PATH_PREFIX_NON_UNC, True) = 0 Then
                strShortFileName = strShortFileName.Substring(LONG_PATH_PREFIX_NON_UNC.Length)
            End If
        Else
            strShortFileName = strFile
        End If
        Return strShortFileName
    End Function

    Public Shared Function GetLongPathName(ByVal strFile As String) As String
        ' Convert a short path name to a long one, if appropriate.
        On Error Resume Next

        Dim sbLongName As New System.Text.StringBuilder(32000)
        Dim intResult As Integer
        Dim strLongPath As String
        Dim strLongName As String
        Dim strFileFixed As String

        ' 32000 characters covers extended-length paths, which can run to about 32,767
        ' characters. Only the first intResult characters are kept.
        sbLongName.Insert(0, 0, 32000)
        strLongPath = sbLongName.ToString

        ' Unlike GetShortFileName, this always adds the prefix, whatever the path length.
        ' Because the prefix is stripped again below, the result never carries it.
        If strFile.Length > 2 AndAlso strFile.Substring(0, 2) = "\\" Then
            strFileFixed = LONG_PATH_PREFIX_UNC & strFile.Substring(2)
        Else
            strFileFixed = LONG_PATH_PREFIX_NON_UNC & strFile
        End If

        intResult = APIGetLongPathName(strFileFixed, _
            strLongPath, strLongPath.Length)

        If intResult <> 0 Then
            strLongName = strLongPath.Substring(0, intResult).Trim
        Else
            strLongName = strFileFixed
        End If

        ' The UNC prefix is checked before the plain one for the same reason as in
        ' GetShortFileName.
        If String.Compare(strLongName.Substring(0, LONG_PATH_PREFIX_UNC.Length), _
                 LONG_PATH_PREFIX_UNC, True) = 0 Then
            strLongName = "\\" & strLongName.Substring(LONG_PATH_PREFIX_UNC.Length)
        ElseIf String.Compare(strLongName.Substring(0, LONG_PATH_PREFIX_NON_UNC.Length), _
                LONG_PATH_PREFIX_NON_UNC, True) = 0 Then
            strLongName = strLongName.Substring(LONG_PATH_PREFIX_NON_UNC.Length)
        End If

        Return strLongName
    End Function

    ''' <summary>
    ''' A root has no backslash past index 1 once its trailing one is removed. It comes back
    ''' without a backslash, so C:\ becomes "C:". Its parent is then itself, which ends the loop
    ''' in GetFirstFolderThatExists.
    ''' </summary>
    Public Shared Function GetParentFolder(ByVal strPath As String) As String
        ' Get the parent folder of the one specified.  For
        ' example, if C:\MyFolder is passed, C:\ is returned.
        Dim intDelimiter As Integer

        ' Remove a trailing backslash if one is present.
        strPath = UnsafeFolder(strPath)

        ' Look for the last backslash.
        intDelimiter = strPath.LastIndexOf("\")
        If intDelimiter > 1 Then
            ' Keep the trailing backslash using the Substring
            ' method to remove the trailing folder name and backslash.
            strPath = strPath.Substring(0, intDelimiter + 1)
        End If
        Return strPath
    End Function

    Public Shared Function GetFile(ByVal strFileName As String) As String
        ' Strip away all folder information and return just
        ' the name of the file.
        Dim intDelimiter As Integer

        intDelimiter = strFileName.LastIndexOf("\")
        ' Index 0 is excluded, so "\name" keeps its leading backslash.
        If intDelimiter > 0 Then
            strFileName = strFileName.Substring(intDelimiter + 1)
        End If
        Return strFileName
    End Function

    ''' <summary>
    ''' Only the last extension is removed, so a.tar.gz gives "a.tar". A name starting with a
    ''' dot is kept whole.
    ''' </summary>
    Public Shared Function GetFileNoExtension(ByVal strFileName As String) As String
        ' Strip away all folder information and return just
        ' the name of the file.
        Dim intDelimiter As Integer

        intDelimiter = strFileName.LastIndexOfAny("\/".ToCharArray)
        If intDelimiter > 0 Then
            strFileName = strFileName.Substring(intDelimiter + 1)
        End If

        intDelimiter = strFileName.LastIndexOf(".")
        If intDelimiter > 0 Then
            strFileName = strFileName.Substring(0, intDelimiter)
        End If
        Return strFileName
    End Function

    ''' <summary>
    ''' This returns the extension without its dot. A dot at index 0, as in ".profile", is not
    ''' treated as an extension, so the result is "".
    ''' </summary>
    Public Shared Function GetFileExtension(ByVal strFileName As String) As String
        ' Strip away all folder information and return just
        ' the extension of the file.
        Dim intDelimiter As Integer

        intDelimiter = strFileName.LastIndexOf("\")
        If intDelimiter > 0 Then
            strFileName = strFileName.Substring(intDelimiter + 1)
        End If

        intDelimiter = strFileName.LastIndexOf(".")
        If intDelimiter > 0 Then
            strFileName = strFileName.Substring(intDelimiter + 1)
        Else
            strFileName = ""
        End If
        Return strFileName
    End Function

    ''' <summary>
    ''' The dots on both sides are made consistent, and the compare ignores case. A file with no
    ''' extension matches an empty entry in the list. A Nothing list throws and returns False.
    ''' </summary>
    Public Shared Function IsFileExtensionValid(ByVal strFileName As String, _
        ByVal strValidExtensions As String()) As Boolean
        ' Verify that the extension on a file or folder name is
        ' one of those in the list of the valid ones passed.
        Dim strExtension As String
        Dim strValidExtension As String
        Dim strTestValidExtension As String
        Dim bolResult As Boolean

        Try
            bolResult = False

            strExtension = GetFileExtension(strFileName)
            If strExtension.Length > 0 Then
                If strExtension.Substring(0, 1) <> "." Then
                    strExtension = "." & strExtension
                End If
            End If

            For Each strValidExtension In strValidExtensions
                strTestValidExtension = strValidExtension
                If strTestValidExtension.Length > 0 Then
                    If strTestValidExtension.Substring(0, 1) <> "." Then
                        strTestValidExtension = "." & strTestValidExtension
                    End If
                End If

                If String.Compare(strExtension, strTestValidExtension, True) = 0 Then
                    bolResult = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            bolResult = False
        End Try
        Return bolResult
    End Function

    Public Shared Function GetFiles(ByVal strFolder As String) As String()
        ' Get all files in a folder. 
        Return GetFiles(strFolder, New String() {})
    End Function

    ''' <summary>
    ''' A repeated extension fails on Dictionary.Add and is skipped by On Error Resume Next. If
    ''' the folder cannot be read, strResults stays Nothing, so an empty array is returned and
    ''' never Nothing.
    ''' </summary>
    Public Shared Function GetFiles(ByVal strFolder As String, ByVal strExtensions As String()) As String()
        ' Get all files in a folder with the specified extensions.
        ' If the extensions have a length of 0, return all files.
        On Error Resume Next

        Dim colResults As List(Of String)
        Dim strResults As String()
        Dim strFile As String
        Dim dctExtensions As New Dictionary(Of String, String)
        Dim strExtension As String
        Dim bolUseExtensions As Boolean
        Dim bolAddFile As Boolean

        ' Remove the periods, if any, from the extensions.
        ' Place the extensions into a dictionary that allows
        ' case-insensitive and quick lookup.
        For Each strExtension In strExtensions
            If strExtension.Length > 0 Then
                If strExtension.Substring(0, 1) = "." Then
                    strExtension = strExtension.Substring(1)
                End If
                dctExtensions.Add(strExtension.ToLower, strExtension.ToLower)
            End If
        Next

        bolUseExtensions = dctExtensions.Count > 0
        colResults = New List(Of String)

        ' Get a list of files.
        strResults = Directory.GetFiles(strFolder)
        If Not strResults Is Nothing Then
            ' Check the extension of each file against the
            ' supplied list.
            For Each strFile In strResults
                bolAddFile = False

                If bolUseExtensions Then
                    ' Only the text after the last dot is compared, so "gz" matches a.tar.gz
                    ' but "tar.gz" never matches anything.
                    strExtension = GetFileExtension(strFile).ToLower
                    bolAddFile = dctExtensions.ContainsKey(strExtension)
                Else
                    bolAddFile = True
                End If

                If bolAddFile Then
                    ' Place all matching entries into the results
                    ' array.
                    colResults.Add(strFile)
                End If
            Next
        End If

        If colResults.Count > 0 Then
            ' Convert the list to an array and sort it.
            strResults = colResults.ToArray
            If colResults.Count > 1 Then
                Array.Sort(strResults)
            End If
        Else
            strResults = New String() {}
        End If

        Return strResults
    End Function

    ''' <summary>
    ''' A trailing backslash is removed first, so a folder path returns its parent: C:\A\B\
    ''' gives C:\A\. The result keeps its trailing backslash, or is "" when no separator exists
    ''' past index 0.
    ''' </summary>
    Public Shared Function GetFolder(ByVal strFileName As String) As String
        ' Strip away the file name and return the folder containing it.
        Dim intDelimiter As Integer
        Dim strFolder As String

        If strFileName.EndsWith("\") Then
            strFileName = strFileName.Substring(0, strFileName.Length - 1)
        End If

        intDelimiter = strFileName.LastIndexOfAny("\/".ToCharArray)
        If intDelimiter > 0 Then
            strFolder = strFileName.Substring(0, intDelimiter + 1)
        Else
            strFolder = ""
        End If
        Return strFolder
    End Function

    Public Shared Function GetFolders(ByVal strPath As String) As String()
        ' Get all folders in a folder.
        Dim strFolders As String()
        Try
            strPath = UnsafeFolder(strPath)
            strFolders = Directory.GetDirectories(strPath)
            For i As Integer = 0 To strFolders.Length - 1
                strFolders(i) = SafeFolder(strFolders(i))
            Next
        Catch ex As Exception
            strFolders = New String() {}
        End Try
        Return strFolders
    End Function

    ''' <summary>
    ''' Example: C:\A\B\ gives "B".
    ''' </summary>
    Public Shared Function GetFolderName(ByVal strFileName As String) As String
        ' Return the name of the last folder or file in a path.
        Dim intDelimiter As Integer

        If strFileName.EndsWith("\") Then
            strFileName = strFileName.Substring(0, strFileName.Length - 1)
        End If

        intDelimiter = strFileName.LastIndexOf("\")
        If intDelimiter > 0 Then
            strFileName = strFileName.Substring(intDelimiter + 1)
        End If
        Return strFileName
    End Function

    ''' <summary>
    ''' The match is a case-insensitive prefix at position 0. The result is the absolute path's
    ''' own leading part with the base folder's length, so C:\Docs\a.txt with c:\docs\ gives
    ''' "C:\Docs\".
    ''' </summary>
    Public Shared Function CreateRelativePath(ByVal strAbsolutePath As String, ByVal strBaseFolder As String) As String
        ' Given a base folder and an absolute path which presumbly
        ' has a folder in common with it, return as much information
        ' as can be determined to create a relative path.
        ' The purpose is to use Hyperlinks that refer to a
        ' file path relative to the original open document.
        ' Specifically, this return value matches the portion
        ' of the absolute path that falls within the base
        ' or open folder.  It is up to the UI object to finish
        ' the job of creating a relative path from it.
        Dim intIndex As Integer
        Dim strRelativePath As String

        If strAbsolutePath.Length = 0 Or strBaseFolder.Length = 0 Then
            strRelativePath = ""
        Else
            intIndex = strAbsolutePath.ToLower.IndexOf(strBaseFolder.ToLower)
            If intIndex = 0 Then
                strRelativePath = strAbsolutePath.Substring(0, strBaseFolder.Length)
            Else
                strRelativePath = ""
            End If
        End If
        Return strRelativePath
    End Function

    ''' <summary>
    ''' Late binding to WScript.Shell needs Option Strict Off. On any error, L1 sets False and
    ''' then resumes at L0, so both references are released on every path.
    ''' </summary>
    Public Shared Function CreateShortcut(ByVal strShortcutFile As String, ByVal strShortcutTo As String, ByVal strDescrition As String) As Boolean
        ' Create a shortcut file.
        ' This function uses late binding so it can be placed in its' own file
        ' and executes only when called.  This is important due to
        ' reliability problems on some computers and a desire to limit
        ' the number of library references.  Late binding also means that
        ' the syntax and assumptions need to change as VB evolves.
        On Error GoTo L1

        Dim objShell As Object
        Dim objShortcut As Object
        objShell = CreateObject("WScript.Shell")
        objShortcut = objShell.CreateShortcut(strShortcutFile)
        objShortcut.TargetPath = strShortcutTo
        objShortcut.Description = strDescrition
        objShortcut.RelativePath = strShortcutTo
        objShortcut.Save()

        CreateShortcut = True
L0:
        objShortcut = Nothing
        objShell = Nothing
        Exit Function

L1:
        ' Notice this is set before L0 executes.
        CreateShortcut = False
        Resume L0
    End Function

    ''' <summary>
    ''' The attribute is read back after the change, and that read decides the result. A folder
    ''' or a missing path returns False because File.Exists is false for them.
    ''' </summary>
    Public Shared Function SetReadonlyStatus(ByVal strPath As String, ByVal bolSet As Boolean) As Boolean
        Dim fileAttrs As System.IO.FileAttributes
        Dim bolResult As Boolean
        Try
            If System.IO.File.Exists(strPath) Then
                fileAttrs = System.IO.File.GetAttributes(strPath)
                If ((fileAttrs And FileAttributes.ReadOnly) = FileAttributes.ReadOnly) <> bolSet Then
                    If bolSet Then
                        fileAttrs = fileAttrs Or FileAttributes.ReadOnly
                    Else
                        fileAttrs = fileAttrs And Not FileAttributes.ReadOnly
                    End If
                    System.IO.File.SetAttributes(strPath, fileAttrs)
                End If
                fileAttrs = System.IO.File.GetAttributes(strPath)
                If ((fileAttrs And FileAttributes.ReadOnly) = FileAttributes.ReadOnly) = bolSet Then
                    bolResult = True
                Else
                    bolResult = False
                End If
            Else
                bolResult = False
            End If
        Catch ex As Exception
            bolResult = False
        End Try
        Return bolResult
    End Function

    Public Shared Function GetWindowsFolder() As String
        ' Get the Windows folder, always with a trailing slash.
        Dim intLength As Integer
        Dim strPath As String

        ' The buffer is MAX_PATH characters long. The API returns the length without the
        ' terminator, and only that much is kept.
        strPath = New String(Convert.ToChar(0), MAX_PATH)
        intLength = APIGetWindowsDirectory(strPath, MAX_PATH)
        If intLength > 0 Then
            strPath = strPath.Substring(0, intLength)
        End If
        strPath = FileSystemWrapper.SafeFolder(strPath)
        Return strPath
    End Function

    Public Shared Function GetDrive(ByVal strFileName As String) As String
        ' Get the drive or UNC root for a file name.
        Dim intIndex As Integer
        Dim strDrive As String

        Try
            ' Example: \\server\share\dir gives \\server\share\ and C:\x gives C:\. A share
            ' path with no backslash after the share name gives "". Input shorter than two
            ' characters throws, which also gives "".
            If strFileName.Substring(0, 2) = "\\" Then
                intIndex = strFileName.IndexOf("\", 2)
                If intIndex > 1 Then
                    intIndex = strFileName.IndexOf("\", intIndex + 1)
                    If intIndex > 1 Then
                        strDrive = strFileName.Substring(0, intIndex + 1)
                    Else
                        strDrive = ""
                    End If
                Else
                    strDrive = ""
                End If
            Else
                intIndex = strFileName.IndexOf("\")
                If intIndex > 1 Then
                    strDrive = strFileName.Substring(0, intIndex + 1)
                Else
                    strDrive = ""
                End If
            End If
        Catch ex As Exception
            strDrive = ""
        End Try

        Return strDrive
    End Function

    Public Shared Function GetDriveSerialNumber(ByVal strPath As String) As Integer
        Dim intSerialNumber As Integer
        Dim intResult As Integer
        Dim sbVolume As New System.Text.StringBuilder(255)
        Dim sbSystem As New System.Text.StringBuilder(255)

        intResult = GetVolumeInformation(strPath, sbVolume, _
            sbVolume.Capacity, intSerialNumber, 0, 0, sbSystem, _
            sbSystem.Capacity)
        ' The volume serial number is unsigned but arrives as a signed Integer. Abs folds
        ' negative values. A failed call leaves 0.
        intSerialNumber = Math.Abs(intSerialNumber)
        Return intSerialNumber
    End Function

    Public Shared Function GetUNCPath(ByVal strPath As String) As String
        ' Given a path based on a mapped drive letter or real UNC 
        ' name, return the real UNC name.
        Dim sbUNCPath As New Text.StringBuilder(2048)
        Dim intSize As Integer
        Dim intError As Integer
        Dim strDrive As String

        intSize = sbUNCPath.Capacity

        ' "And" does not short-circuit, so Substring(0, 2) runs even for short input. A path
        ' that is not a mapped drive is returned unchanged.
        If strPath.Length > 2 And strPath.Substring(0, 2) = "\\" Then
            GetUNCPath = strPath
        Else
            ' Only the first two characters, such as "Z:", are looked up. WNetGetConnection
            ' returns 0 on success and leaves the share name in the buffer.
            strDrive = strPath.Substring(0, 2)
            intError = WNetGetConnection(strDrive, sbUNCPath, intSize)
            If intError = 0 Then
                GetUNCPath = FileSystemWrapper.UnsafeFolder(sbUNCPath.ToString) & strPath.Substring(2)
            Else
                GetUNCPath = ""
            End If
        End If
        ' When the lookup gives nothing, the input is returned, so a non-empty input never
        ' yields an empty result.
        If GetUNCPath.Length = 0 Then GetUNCPath = strPath
    End Function

    ''' <summary>
    ''' Example: \\server\share\dir becomes \\server\share\. A mapped drive is resolved first,
    ''' and local paths come back from GetUNCPath unchanged.
    ''' </summary>
    Public Shared Function GetShareName(ByVal strPath As String) As String
        Dim intIndex As Integer
        Dim strShare As String
        Dim strServer As String
        Dim intNext As Integer

        strPath = GetUNCPath(strPath)
        If strPath.Length > 2 And strPath.Substring(0, 2) = "\\" Then
            intIndex = strPath.IndexOf("\", 2)
            strServer = strPath.Substring(0, intIndex + 1)
            intNext = strPath.IndexOf("\", intIndex + 1)
            If intNext < 0 Then intNext = strPath.Length

            strShare = strPath.Substring(intIndex + 1, intNext - intIndex - 1)
            strPath = strServer & strShare
            If strPath.Substring(strPath.Length - 1, 1) <> "\" Then
                strPath &= "\"
            End If
        End If
        Return strPath
    End Function

    ''' <summary>
    ''' A mapped drive letter counts as a network path, because it is resolved to UNC first.
    ''' </summary>
    Public Shared Function IsNetworkPath(ByVal strPath As String) As Boolean
        ' Return true if a given path is an UNC path.
        strPath = GetUNCPath(strPath)
        If strPath.Length > 2 And strPath.Substring(0, 2) = "\\" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Both paths are mapped to UNC and given a trailing backslash before the prefix compare,
    ''' so C:\Foo is not taken as the parent of C:\Foobar. Equal folders return True.
    ''' </summary>
    Public Shared Function IsSubFolderExact(ByVal strParentFolder As String, ByVal strChildFolder As String) As Boolean
        ' See if the second folder is a child of the first.
        Dim strFolder1 As String
        Dim strFolder2 As String
        Dim bolResult As Boolean

        Try
            strFolder1 = FileSystemWrapper.SafeFolder(GetUNCPath(strParentFolder))
            strFolder2 = FileSystemWrapper.SafeFolder(GetUNCPath(strChildFolder))

            If strFolder1.Length <= strFolder2.Length Then
                strFolder2 = strFolder2.Substring(0, strFolder1.Length)
                bolResult = (String.Compare(strFolder1, strFolder2, True) = 0)
            Else
                bolResult = False
            End If

        Catch ex As Exception
            bolResult = False
        End Try
        Return bolResult
    End Function

    ''' <summary>
    ''' The shorter path is used as the prefix. Equal folders return True, and the compare
    ''' ignores case.
    ''' </summary>
    Public Shared Function IsSubFolderEither(ByVal strFolder1 As String, ByVal strFolder2 As String) As Boolean
        ' See if either of the folders is a child of the other.
        Dim strFirst As String
        Dim strSecond As String
        Dim bolResult As Boolean

        Try
            strFolder1 = FileSystemWrapper.SafeFolder(GetUNCPath(strFolder1))
            strFolder2 = FileSystemWrapper.SafeFolder(GetUNCPath(strFolder2))

            If strFolder1.Length < strFolder2.Length Then
                strFirst = strFolder1 : strSecond = strFolder2
            Else
                strFirst = strFolder2 : strSecond = strFolder1
            End If
            strSecond = strSecond.Substring(0, strFirst.Length)
            bolResult = (String.Compare(strFirst, strSecond, True) = 0)

        Catch ex As Exception
            bolResult = False
        End Try
        Return bolResult
    End Function

    ''' <summary>
    ''' This returns what the longer path has beyond the shorter one. For example, C:\A and
    ''' C:\A\B\C give "B\C\". Equal folders give "" and unrelated folders also give "".
    ''' </summary>
    Public Shared Function GetSubFolderName(ByVal strFolder1 As String, ByVal strFolder2 As String) As String
        ' Get the folder that is a subfolder of the other.
        ' This function is called only after it has been established that one is a
        ' subfolder of the other.
        Dim strShortFolder As String
        Dim strLongFolder As String
        Dim bolOneFolderIsSubfolder As Boolean

        On Error Resume Next

        strFolder1 = FileSystemWrapper.SafeFolder(GetUNCPath(strFolder1))
        strFolder2 = FileSystemWrapper.SafeFolder(GetUNCPath(strFolder2))

        If strFolder1.Length < strFolder2.Length Then
            strShortFolder = strFolder1 : strLongFolder = strFolder2
        Else
            strShortFolder = strFolder2 : strLongFolder = strFolder1
        End If
        bolOneFolderIsSubfolder = (String.Compare(strShortFolder, _
            strLongFolder.Substring(0, strShortFolder.Length), True) = 0)
        If bolOneFolderIsSubfolder Then
            Return strLongFolder.Substring(strShortFolder.Length)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Empty strings are not normalised, so "" equals only "".
    ''' </summary>
    Public Shared Function IsFolderEqual(ByVal strFolder1 As String, ByVal strFolder2 As String) As Boolean
        ' Find out if two folders are equal, allowing for the
        ' presence or absence of trailing slashes.
        On Error Resume Next
        If strFolder1.Length > 0 Then strFolder1 = FileSystemWrapper.SafeFolder(GetUNCPath(strFolder1))
        If strFolder2.Length > 0 Then strFolder2 = FileSystemWrapper.SafeFolder(GetUNCPath(strFolder2))
        Return (String.Compare(strFolder1, strFolder2, True) = 0)
    End Function

    Public Shared Function IsFileEqual(ByVal strFile1 As String, ByVal strFile2 As String) As Boolean
        ' Find out if two files are equal, allowing for
        ' mapped drives and UNC names.
        On Error Resume Next
        If strFile1.Length > 0 Then strFile1 = FileSystemWrapper.GetUNCPath(strFile1)
        If strFile2.Length > 0 Then strFile2 = FileSystemWrapper.GetUNCPath(strFile2)
        Return (String.Compare(strFile1, strFile2, True) = 0)
    End Function

    ''' <summary>
    ''' One leading backslash is dropped so the join does not double it. Parts such as "..\" are
    ''' not resolved.
    ''' </summary>
    Public Shared Function CreateAbsolutePath(ByVal strRelativePath As String, ByVal strBaseFolder As String) As String
        ' Given a base folder and a relative path, create an
        ' absolute path from it.
        If strRelativePath.Length = 0 Or strBaseFolder.Length = 0 Then
            CreateAbsolutePath = ""
        Else
            strBaseFolder = FileSystemWrapper.SafeFolder(strBaseFolder)
            If strRelativePath.Substring(0, 1) = "\" Then
                strRelativePath = strRelativePath.Substring(1)
            End If

            CreateAbsolutePath = strBaseFolder & strRelativePath
        End If
    End Function

    Public Shared Function IsRelativePath(ByVal strPath As String) As Boolean
        ' Return true if the given path is a relative one.
        Return Not IsAbsolutePath(strPath)
    End Function

    ''' <summary>
    ''' Only "\\" or a drive letter followed by ":\" counts as absolute. "C:file" and a bare
    ''' "C:" are treated as relative; a bare "C:" makes Substring throw, which gives False.
    ''' </summary>
    Public Shared Function IsAbsolutePath(ByVal strPath As String) As Boolean
        ' Return true if the given path is an absolute one.
        Try
            If strPath.Length < 2 Then
                Return False
            ElseIf strPath.Substring(0, 2) = "\\" Then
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

    Public Shared Function DeleteFolder(ByVal strFolder As String, ByVal bolSilent As Boolean) As Boolean
        ' Remove a folder and all of its contents.
        ' Setting the bolSilent parameter to false causes the OS
        ' to show the progress dialog box.
        Dim objComputer As Devices.Computer
        Dim bolResult As Boolean

        Try
            objComputer = New Devices.Computer
            strFolder = UnsafeFolder(strFolder)

            If bolSilent Then
                objComputer.FileSystem.DeleteDirectory(strFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                ' Sends to the recycle bin, will throw an exception if
                ' the user cancels.
                objComputer.FileSystem.DeleteDirectory(strFolder, FileIO.UIOption.AllDialogs, _
                    FileIO.RecycleOption.SendToRecycleBin, FileIO.UICancelOption.ThrowException)
            End If
            bolResult = True

        Catch ex As Exception
            bolResult = False
        End Try

        ' The fallback Directory.Delete is not recursive, so it removes only an empty folder.
        ' The returned value reflects only the first attempt.
        If bolResult = False Then
            Try
                Directory.Delete(strFolder)

            Catch ex As Exception
                bolResult = False
            End Try
        End If
        Return bolResult

    End Function

    Public Shared Function DeleteFile(ByVal strFileName As String) As Boolean
        ' This version of the function does not send the file to
        ' the recycle bin but performs a permanent deletion.
        Try
            ' File.Delete does not throw for a missing file, so a missing file returns True.
            System.IO.File.Delete(strFileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function CopyFolder(ByVal strSourceFolder As String, ByVal strDestinationFolder As String, ByVal bolSilent As Boolean) As Boolean
        ' Copy a folder and all of its contents.
        ' Setting the bolSilent parameter to false causes the OS
        ' to show the progress dialog box. Trailing backslashes
        ' are removed from the parameters.
        Dim objComputer As Devices.Computer
        Dim bolResult As Boolean
        Try
            objComputer = New Devices.Computer

            strSourceFolder = UnsafeFolder(strSourceFolder)
            strDestinationFolder = UnsafeFolder(strDestinationFolder)

            If bolSilent Then
                ' The silent mode overwrites existing files. AllDialogs leaves overwrite
                ' choices to the user.
                objComputer.FileSystem.CopyDirectory(strSourceFolder, strDestinationFolder, True)
            Else
                ' Will throw an exception if
                ' the user cancels.
                objComputer.FileSystem.CopyDirectory(strSourceFolder, strDestinationFolder, _
                    FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
            End If
            bolResult = True

        Catch ex As Exception
            bolResult = False
        End Try
        Return bolResult

    End Function

    Public Shared Function CopyFile(ByVal strSourceFile As String, ByVal strDestinationFile As String, ByVal bolSilent As Boolean) As Boolean
        ' Copy a file.
        ' Setting the bolSilent parameter to false causes the OS
        ' to show a progress dialog box.
        Dim objComputer As Devices.Computer
        Dim colFiles As IEnumerable
        Dim strFile As String
        Dim strDestination As String
        Dim bolMultiple As Boolean
        Dim bolResult As Boolean
        Try
            objComputer = New Devices.Computer

            ' With a wildcard in the file name part, the destination is used as a folder
            ' prefix and joined by plain concatenation. It needs its trailing backslash, as in
            ' C:\Out\ & a.txt. Without a wildcard it is the full target file name.
            If strSourceFile.Contains("*") OrElse strSourceFile.Contains("?") Then
                colFiles = objComputer.FileSystem.GetFiles(FileSystemWrapper.GetFolder(strSourceFile), _
                    FileIO.SearchOption.SearchTopLevelOnly, New String() {FileSystemWrapper.GetFile(strSourceFile)})
                ' A pattern that matches nothing still returns True.
                bolMultiple = True
            Else
                colFiles = New String() {strSourceFile}
                bolMultiple = False
            End If

            For Each strFile In colFiles
                If bolMultiple Then
                    strDestination = strDestinationFile & FileSystemWrapper.GetFile(strFile)
                Else
                    strDestination = strDestinationFile
                End If

                If bolSilent Then
                    objComputer.FileSystem.CopyFile(strFile, strDestination, True)
                Else
                    ' Will throw an exception if the user cancels.
                    objComputer.FileSystem.CopyFile(strFile, strDestination, _
                        FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
                End If
            Next
            bolResult = True

        Catch ex As Exception
            bolResult = False
        End Try
        Return bolResult

    End Function

    Public Shared Function MoveFile(ByVal strSourceFile As String, ByVal strDestinationFile As String, ByVal bolSilent As Boolean) As Boolean
        ' Move a file
        Dim objComputer As Devices.Computer
        Dim bolResult As Boolean
        Try
            objComputer = New Devices.Computer

            If bolSilent Then
                objComputer.FileSystem.MoveFile(strSourceFile, strDestinationFile, True)
            Else
                ' Will throw an exception if
                ' the user cancels.
                objComputer.FileSystem.MoveFile(strSourceFile, strDestinationFile, _
                    FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
            End If
            bolResult = True

        Catch ex As Exception
            bolResult = False
        End Try
        Return bolResult

    End Function

    ''' <summary>
    ''' The contents are merged into the destination: subfolders are moved first, then top-level
    ''' files, and then the source is deleted. The result only shows whether the destination
    ''' exists afterwards.
    ''' </summary>
    Public Shared Function MoveFolder(ByVal strSourceFolder As String, ByVal strDestinationFolder As String, ByVal bolSilent As Boolean) As Boolean
        ' Move a folder and all of its contents.
        ' Setting the bolSilent parameter to false causes the OS
        ' to show the progress dialog box. Trailing backslashes
        ' are removed from the parameters.
        Dim objComputer As Devices.Computer
        Dim colItems As IEnumerable
        Dim strItem As String
        Dim strDestination As String
        Dim bolResult As Boolean

        Try
            objComputer = New Devices.Computer

            strSourceFolder = UnsafeFolder(strSourceFolder)
            strDestinationFolder = UnsafeFolder(strDestinationFolder)

            ' Process subfolders.
            colItems = objComputer.FileSystem.GetDirectories(strSourceFolder)
            For Each strItem In colItems
                ' The destination is given a trailing backslash before appending, so a
                ' destination given with or without one works.
                strDestination = FileSystemWrapper.SafeFolder(strDestinationFolder) & FileSystemWrapper.GetFolderName(strItem)
                If bolSilent Then
                    objComputer.FileSystem.MoveDirectory(strItem, strDestination, True)
                Else
                    ' Will throw an exception if the user cancels.
                    objComputer.FileSystem.MoveDirectory(strItem, strDestination, _
                        FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
                End If
            Next
            ' Process files in the top level folder.
            colItems = objComputer.FileSystem.GetFiles(strSourceFolder, FileIO.SearchOption.SearchTopLevelOnly, New String() {})
            For Each strItem In colItems
                strDestination = FileSystemWrapper.SafeFolder(strDestinationFolder) & FileSystemWrapper.GetFile(strItem)
                If bolSilent Then
                    objComputer.FileSystem.MoveFile(strItem, strDestination, True)
                Else
                    ' Will throw an exception if
                    ' the user cancels.
                    objComputer.FileSystem.MoveFile(strItem, strDestination, _
                        FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
                End If
            Next

            FileSystemWrapper.DeleteFolder(strSourceFolder, True)
            bolResult = FileSystemWrapper.FolderExists(strDestinationFolder)

        Catch ex As Exception
            bolResult = False

        End Try

        Return bolResult
    End Function

    Public Shared Function CreateFolder(ByVal strPath As String) As Boolean
        ' Create a folder if its not present.
        Dim bolResult As Boolean
        Try
            ' CreateDirectory also creates any missing parent folders. Success is confirmed by
            ' checking that the folder exists.
            If Not FileSystemWrapper.FolderExists(strPath) Then
                Directory.CreateDirectory(strPath)
                bolResult = FolderExists(strPath)
            Else
                bolResult = True
            End If
        Catch ex As Exception
            bolResult = False
        End Try
        Return bolResult
    End Function

    Public Shared Function FileExists(ByVal strPath As String) As Boolean
        Try
            If strPath.Length > 0 Then
                Return File.Exists(strPath)
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function FolderExists(ByVal strPath As String) As Boolean
        Try
            ' An empty path gives False, and a Nothing path throws and also gives False. A
            ' trailing backslash is removed before the check.
            If strPath.Length > 0 Then
                Return Directory.Exists(FileSystemWrapper.UnsafeFolder(strPath))
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function GetProgramFilesFolder() As String

        Try
            ' An undefined variable is returned as the literal text, not "". This happens, for
            ' example, with %ProgramW6432% on 32-bit Windows.
            Return Environment.ExpandEnvironmentVariables("%ProgramW6432%")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Function GetProgramFilesX86Folder() As String
        Try
            Return Environment.ExpandEnvironmentVariables("%ProgramFiles(x86)%")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Function IsDropboxConflict(ByVal strFileName As String) As Boolean
        ' Return true if this file appears to be a Dropbox sync conflict.
        ' Specific behavior:  (1) Open file (merge conflict).
        '   X Read-write: Copy in new copy as beta.  This always creates a conflict.
        '   X Read-only: Copy in new copy as beta.  This always creates a conflict.
        '   X Read and saves ok without conflict: Copy in new copy as beta.  This never creates 
        '     a conflict.
        Dim bolResult As Boolean

        Try
            bolResult = False

            ' The whole path is searched, case-insensitively, so a folder name containing "
            ' conflict" also matches.
            If strFileName.ToLower.Contains(" conflict") Then
                bolResult = True
            End If
        Catch ex As Exception
            bolResult = False
        End Try
        Return bolResult
    End Function

    ''' <summary>
    ''' A file counts as a conflict copy only when a shorter sibling exists in the same folder.
    ''' That sibling is the name cut at some hyphen, with the same extension.
    ''' </summary>
    Public Shared Function IsOneDriveConflict(ByVal strFileName As String) As Boolean
        ' Return true if this file appears to be a One Drive sync conflict.
        ' Specific behavior:  (1) Open file (merge conflict).
        '   X Read-write: Copy in new copy as beta.  This always creates a conflict.
        '   X Read-only: Copy in new copy as beta.  This always creates a conflict.
        '   X Read and saves ok without conflict: Copy in new copy as beta.  This never
        '     creates a conflict.

        Dim intIndex As Integer
        Dim bolResult As Boolean

        Try
            bolResult = False
            intIndex = 0

            Do
                Dim strBaseFileName As String
                strBaseFileName = FileSystemWrapper.GetFileNoExtension(strFileName)
                ' The search starts at index 1, so a hyphen at the very start of the name is
                ' never a split point. Each pass moves past the previous hyphen, and the loop
                ' ends when no hyphen is left.
                intIndex = strBaseFileName.IndexOf("-", intIndex + 1)
                If intIndex > 0 Then
                    ' This rebuilds the name cut at the hyphen, with the same folder and
                    ' extension. For example, C:\D\Report-PC.docx is tested as
                    ' C:\D\Report.docx. A file with no extension is tested as "Report." with a
                    ' bare dot.
                    strBaseFileName = FileSystemWrapper.GetFolder(strFileName) & _
                        strBaseFileName.Substring(0, intIndex) & "." & _
                        FileSystemWrapper.GetFileExtension(strFileName)
                    If FileSystemWrapper.FileExists(strBaseFileName) Then
                        bolResult = True
                    End If
                End If
                If bolResult Then
                    Exit Do
                End If
            Loop Until intIndex <= 0

        Catch ex As Exception
            bolResult = False
        End Try
        Return bolResult
    End Function


    Public Shared Function GetTempFolder() As String

        Try
            GetTempFolder = Path.GetTempPath()
        Catch ex As Exception
            GetTempFolder = ""
        End Try
        ' Path.GetTempPath ends with a backslash, matching the fallback.
        If GetTempFolder.Length = 0 Then
            GetTempFolder = "C:\Temp\"
        End If
    End Function

    Public Shared Function GetTempFileName() As String
        ' Get the name of a temp file.
        Try
            ' Path.GetTempFileName creates an empty file on disk. Only its name is returned,
            ' without the folder; joining it with GetTempFolder rebuilds the full path.
            GetTempFileName = FileSystemWrapper.GetFile(Path.GetTempFileName)
        Catch ex As Exception
            GetTempFileName = ""
        End Try
    End Function

    Public Shared Function GetFirstFolderThatExists(ByVal strPath As String) As String
        ' Get the first folder in an hierarchy that exists.
        ' It starts with the input string and works its way up.
        ' It could return something like "C:\" or perhaps 
        ' "C:\Program Files\" if the required folder level does
        ' not exist.  If no level exists, the input string is returned.
        Dim strParent As String
        Try
            GetFirstFolderThatExists = strPath
            ' The loop stops at the first level that exists, at an empty string, or when the
            ' parent stops changing. Example: C:\A\B\C with only C:\A present gives "C:\A\".
            While Not (FileSystemWrapper.FolderExists(GetFirstFolderThatExists)) And GetFirstFolderThatExists.Length > 0
                strParent = FileSystemWrapper.GetParentFolder(GetFirstFolderThatExists)
                If strParent = GetFirstFolderThatExists Then
                    Exit While
                End If
                GetFirstFolderThatExists = strParent
            End While
        Catch ex As Exception
            GetFirstFolderThatExists = ""
        End Try
        ' If no level exists, or an error cleared the result, the input is returned unchanged.
        If Not FileSystemWrapper.FolderExists(GetFirstFolderThatExists) Then
            GetFirstFolderThatExists = strPath
        End If
    End Function

    Public Shared Function GetGoogleDriveFileStreamPath() As String
        ' Find the path to where Google stores the shared drive 
        ' some installations of Google Drive use.
        ' This code assumes that the registry key will always
        ' end in this text and names it.
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Dim strPath As String = ""
        Dim rootKeys As Microsoft.Win32.RegistryKey()
        Dim subKeys As String()
        Dim i As Integer

        ' This sets a priority of registry keys that are searched.
        rootKeys = New Microsoft.Win32.RegistryKey() {Microsoft.Win32.Registry.LocalMachine, _
            Microsoft.Win32.Registry.CurrentUser, Microsoft.Win32.Registry.LocalMachine}
        subKeys = New String() {"Software\Policies\Google\DriveFS\Share", "Software\Google\DriveFS\Share", _
            "Software\Google\DriveFS\Share"}

        For i = rootKeys.GetLowerBound(0) To rootKeys.GetUpperBound(0)
            Try
                Try
                    ' The key is opened read-only with only QueryValues rights. A missing key
                    ' gives Nothing rather than an exception.
                    regKey = rootKeys(i).OpenSubKey(subKeys(i), Microsoft.Win32.RegistryKeyPermissionCheck.ReadSubTree, System.Security.AccessControl.RegistryRights.QueryValues)
                    If Not regKey Is Nothing Then
                        ' CStr of a missing value yields Nothing. This is why Nothing is
                        ' checked before Length below.
                        strPath = CStr(regKey.GetValue("MountPoint"))
                    End If
                Catch ex As Exception
                    strPath = ""
                End Try
            Finally
                Try
                    ' regKey may be Nothing here when the key was absent. The resulting
                    ' exception is swallowed.
                    regKey.Close()
                Catch ex As Exception
                End Try
            End Try
            If strPath Is Nothing Then
                strPath = ""
            End If
            If strPath.Length > 0 Then
                Exit For
            End If
        Next i

        If strPath Is Nothing Then
            strPath = ""
        ElseIf strPath.Length > 0 Then
            strPath = SafeFolder(strPath)
        End If

        Return strPath
    End Function

    ''' <summary>
    ''' A folder equal to the mount point also counts as inside it.
    ''' </summary>
    Public Shared Function IsGoogleDriveFileStreamFolder(ByVal strFolder As String) As Boolean
        Dim strDriveStreamPath As String

        strDriveStreamPath = GetGoogleDriveFileStreamPath()
        If strDriveStreamPath.Length > 0 Then
            Return IsSubFolderExact(strDriveStreamPath, strFolder)
        Else
            Return False
        End If
    End Function

    Public Shared Function GetDateModified(ByVal strFileName As String) As Date
        Try
            ' A missing file does not throw here. GetLastWriteTime returns its own fixed
            ' default date instead of the one below.
            Return File.GetLastWriteTime(strFileName)
        Catch ex As Exception
            ' Return a default date on error.
            Return #1/1/1900#
        End Try
    End Function

    Public Shared Function GetDropboxFolder() As String
        ' Find the dropbox folder by reading the path from
        ' its info.json file.
        Dim fsDropbox As Stream
        Dim srDropbox As StreamReader
        Dim strConfigFile As String
        Dim strResults As String = ""
        Dim strPath As String
        Dim intIndexKey As Integer
        Dim intIndexPathStart As Integer
        Dim intIndexPathEnd As Integer


        Try
            strPath = ""

            ' There are two possible choices for the info.json file.
            ' The one in the RoamingAppData folder is checked first,
            ' with the other folder checked as a backup.
            ' I have run Windows 7 unupgraded with the non-Roaming 
            ' folder and Windows 10 unupgraded with the Roaming one.
            ' Both paths exist upon the development machine.

            strConfigFile = FileSystemWrapper.SafeFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)) & _
                "Dropbox\info.json"

            ' The Roaming AppData copy of info.json wins. The Local AppData copy is read only
            ' when the Roaming one is missing.
            If Not FileSystemWrapper.FileExists(strConfigFile) Then
                strConfigFile = FileSystemWrapper.SafeFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)) & _
                    "Dropbox\info.json"

                If Not FileSystemWrapper.FileExists(strConfigFile) Then
                    strConfigFile = ""
                End If
            End If

            If Not strConfigFile Is Nothing AndAlso strConfigFile.Length > 0 Then
                If FileSystemWrapper.FileExists(strConfigFile) Then
                    fsDropbox = New FileStream(strConfigFile, FileMode.Open, FileAccess.Read, FileShare.Read)
                    srDropbox = New StreamReader(fsDropbox)
                    strResults = srDropbox.ReadToEnd()
                    Try
                        srDropbox.Close()
                    Catch ex As Exception
                    End Try
                    Try
                        fsDropbox.Close()
                    Catch ex As Exception
                    End Try
                    srDropbox = Nothing
                    fsDropbox = Nothing

                    intIndexKey = 0
                    intIndexPathStart = 0
                    intIndexPathEnd = 0
                    ' The whole file is lowercased before searching, so the returned folder
                    ' path is lowercase too. Windows paths compare case-insensitively, so the
                    ' path still works.
                    strResults = strResults.ToLower()
                    ' Only the first "path": key in the file is used. The test intIndexKey > 0
                    ' needs the key to be preceded by at least one character, such as the
                    ' opening brace.
                    intIndexKey = strResults.IndexOf("""path"":")

                    If intIndexKey > 0 Then
                        intIndexKey = intIndexKey + """path"":".Length
                        ' The first search finds the opening quote of the value and the second
                        ' finds its closing quote. The substring below includes both quotes,
                        ' which the Trim and quote checks then remove.
                        intIndexPathEnd = strResults.IndexOf("""", intIndexKey)
                        intIndexPathEnd = strResults.IndexOf("""", intIndexPathEnd + 1)
                    End If

                    If intIndexKey > 0 And intIndexPathEnd > 0 Then
                        strPath = strResults.Substring(intIndexKey, intIndexPathEnd - intIndexKey + 1)
                        strPath = strPath.Trim()
                        If strPath.StartsWith("""") Then
                            strPath = strPath.Substring(1)
                        End If
                        If strPath.EndsWith("""") Then
                            strPath = strPath.Substring(0, strPath.Length - 1)
                        End If
                        strPath = strPath.Trim()
                        strPath = FileSystemWrapper.SafeFolder(strPath)
                        ' JSON escapes each backslash as "\\". Collapsing them turns
                        ' "c:\\data\\dropbox" into "c:\data\dropbox\".
                        strPath = strPath.Replace("\\", "\")
                    End If
                End If
            End If
        Catch ex As Exception
            strPath = ""
        End Try

        Return strPath
    End Function


    Public Shared Function GetOneDriveFolder() As String
        Try
            GetOneDriveFolder = RegistryWrapper.GetString(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\SkyDrive", "UserFolder", "")
            If GetOneDriveFolder.Length > 0 Then
                GetOneDriveFolder = FileSystemWrapper.SafeFolder(GetOneDriveFolder)
            End If
        Catch ex As Exception
            GetOneDriveFolder = ""
        End Try

    End Function

End Class
