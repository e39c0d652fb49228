' Reads and writes the numbered keys File1, File2 and so on in the Files section of Close.ini,
' which lives in the resources configuration folder.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration

Friend Class CloseIniFile

    Private Const INI_FILE_SECTION = "Files"
    Private Const INI_FILE_VALUE = "File"

    Private m_strIniFile As String

    Public Sub New()
        m_strIniFile = AppSpaceFileSystem.GetResourcesConfigurationFolder & "Close.ini"
    End Sub

    Default Public Property File(ByVal intIndex As Integer) As String
        Get
            ' A missing key reads as an empty string, and callers take that as the end of the
            ' list.
            Return IniFileWrapper.GetValue(m_strIniFile, INI_FILE_SECTION, INI_FILE_VALUE & intIndex.ToString, "")
        End Get
        Set(ByVal value As String)
            IniFileWrapper.SetValue(m_strIniFile, INI_FILE_SECTION, INI_FILE_VALUE & intIndex.ToString, value)
        End Set
    End Property

End Class
