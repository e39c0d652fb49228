' Reads and writes numbered excluded-file entries in the "Excluded Files" section of Upgrade.ini,
' found in the resources configuration folder. The keys are "File" followed by an index that
' starts at 1, and ExcludedFiles collects them in index order.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration

Public Class UpgradeIniFile

    'constants
    Private Const INI_FILE_SECTION_EXCLUDED_FILES As String = "Excluded Files"

    'values per section
    Private Const INI_FILE_VALUE_FILE As String = "File"

    'local variables
    Private m_strIniFile As String = AppSpaceFileSystem.GetResourcesConfigurationFolder & "Upgrade.ini"

    Public ReadOnly Property ExcludedFiles() As String()
        Get
            Dim objFiles As ArrayList = New ArrayList()
            Dim strFile As String
            Dim intIndex As Integer = 0
            ' Reading stops at the first empty entry, so a gap ends the list: with File1=a, File2
            ' empty and File3=c, the result is just {a}.
            Do
                intIndex += 1
                strFile = Me.ExcludedFile(intIndex)
                If strFile.Length > 0 Then objFiles.Add(strFile)
            Loop While strFile.Length > 0
            Return objFiles.ToArray(GetType(String))
        End Get
    End Property

    ''' <summary>
    ''' This is the default indexed property, so obj(3) reads or writes key File3, with an empty
    ''' default when the key is missing.
    ''' </summary>
    Default Public Property ExcludedFile(ByVal intIndex As Integer) As String
        Get
            Return Core.IniFileWrapper.GetValue(m_strIniFile, INI_FILE_SECTION_EXCLUDED_FILES, INI_FILE_VALUE_FILE & intIndex.ToString, "")
        End Get
        Set(ByVal Value As String)
            Core.IniFileWrapper.SetValue(m_strIniFile, INI_FILE_SECTION_EXCLUDED_FILES, INI_FILE_VALUE_FILE & intIndex.ToString, Value)
        End Set
    End Property
End Class
