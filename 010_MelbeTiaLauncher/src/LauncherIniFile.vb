''' <summary>
''' Stores the remembered default installation in the launcher's INI file, under section "Default",
''' key "Version". The value is the installation's folder name, not a full path.
''' </summary>
Public Class LauncherIniFile
Private Const INI_FILE_SECTION_LAUNCHER As String = "Default"
Private Const INI_FILE_VALUE_NAME As String = "Version"
' ------------------------------------------------------------------------------------------
' local variables to hold property values
' ------------------------------------------------------------------------------------------
Private m_strIniFile As String

''---------------------------------------------------------------------------------------
'' method : Property Let/Get DefaultInstallationName
'' date   : 04.05.2011
'' desc   : Gets/sets the installation name that should be the default installation to launch.
''---------------------------------------------------------------------------------------
Public Property DefaultInstallationName() As String
    Get
        ' Returns an empty string when no default is stored. Callers treat an empty string as "no
        ' default".
        DefaultInstallationName = IniFileWrapper.GetValue(Me.m_strIniFile, INI_FILE_SECTION_LAUNCHER, INI_FILE_VALUE_NAME, "")
    End Get
    Set(ByVal strName As String)
        ' Writing an empty string is how the remembered default is cleared.
        IniFileWrapper.SetValue(Me.m_strIniFile, INI_FILE_SECTION_LAUNCHER, INI_FILE_VALUE_NAME, strName)
    End Set
End Property

Public Sub New(ByVal strIniFile As String)
    
    
    Me.m_strIniFile = strIniFile
    
End Sub
End Class
