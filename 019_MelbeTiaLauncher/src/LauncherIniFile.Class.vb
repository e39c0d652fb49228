' Reads and writes the default installation name as key "Version" in section "Default" of one INI
' file through IniFileWrapper; an empty result means no default is saved.
Option Strict On
Option Explicit On

Public Class LauncherIniFile
    Private Const INI_FILE_SECTION_LAUNCHER As String = "Default"
    Private Const INI_FILE_VALUE_NAME As String = "Version"
    Private m_strIniFile As String
    Public Sub New(ByVal strIniFile As String)
        m_strIniFile = strIniFile
    End Sub
    Public Property DefaultInstallationName As String
        Get
            Return IniFileWrapper.GetValue(m_strIniFile, INI_FILE_SECTION_LAUNCHER, INI_FILE_VALUE_NAME, "")
        End Get
        Set(ByVal value As String)
            IniFileWrapper.SetValue(m_strIniFile, INI_FILE_SECTION_LAUNCHER, INI_FILE_VALUE_NAME, value)
        End Set
    End Property
End Class
