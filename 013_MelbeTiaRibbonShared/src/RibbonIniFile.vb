Imports MelbeTia.Core


''' <summary>
''' Reads MelbeTia.Ribbon.ini file.
''' </summary>
Public Class RibbonIniFile

#Region "Fields"
    Const INSTALLATION_FOLDER_SECTION As String = "InstallationFolder"
    Const LOCAL_FOLDER_SECTION As String = "LocalFolder"
    Const FOLDER_VALUE As String = "Folder"

    Private m_strIniFolder As String
#End Region


#Region " Constructor "
    ''' <summary>
    ''' Created up front so the settings file has a folder to be written into.
    ''' </summary>
    Public Sub New(ByVal strIniFolder As String)
    m_strIniFolder = strIniFolder
    If Not FileSystemWrapper.FolderExists(m_strIniFolder) Then
      FileSystemWrapper.CreateFolder(m_strIniFolder)
    End If
  End Sub
#End Region


#Region " Read Properties from Ini File "
  Public Property InstallationFolder() As String
    Get
      Dim strFileName As String
      ' Any failure while reading falls back to the settings folder, so this getter does not
      ' throw.
      Try
        ' The file name is appended with no separator, so the folder passed in must end with one,
        ' e.g. "C:\Cfg\" gives "C:\Cfg\MelbeTia.Ribbon.ini".
        strFileName = m_strIniFolder + Constants.RIBBON_INI_FILE_NAME
        If (System.IO.File.Exists(strFileName)) Then
          ' The settings folder is the default when the section or key is absent.
          Return FileSystemWrapper.SafeFolder(IniFileWrapper.GetValue(strFileName, INSTALLATION_FOLDER_SECTION, FOLDER_VALUE, m_strIniFolder))
        Else
          Return m_strIniFolder
        End If
      Catch ex As Exception
        Return m_strIniFolder
      End Try
    End Get
    Set(ByVal strFolder As String)
      Try
        IniFileWrapper.SetValue(m_strIniFolder + Constants.RIBBON_INI_FILE_NAME, INSTALLATION_FOLDER_SECTION, FOLDER_VALUE, strFolder)
      Catch ex As Exception
        'Failure to write to ini file must fail silently to prevent corruption, e.g. by two computers attempting simultaneous writes of the same value.
      End Try
    End Set
  End Property

  Public Property LocalFolder() As String
    Get
      Dim strFileName As String
      ' A missing file, a missing key or a failed read all fall back to the settings folder.
      Try
        strFileName = m_strIniFolder + Constants.RIBBON_INI_FILE_NAME
        If (System.IO.File.Exists(strFileName)) Then
          Return FileSystemWrapper.SafeFolder(IniFileWrapper.GetValue(strFileName, LOCAL_FOLDER_SECTION, FOLDER_VALUE, m_strIniFolder))
        Else
          Return m_strIniFolder
        End If
      Catch ex As Exception
        Return m_strIniFolder
      End Try
    End Get
    Set(ByVal strFolder As String)
      Try
        IniFileWrapper.SetValue(m_strIniFolder + Constants.RIBBON_INI_FILE_NAME, LOCAL_FOLDER_SECTION, FOLDER_VALUE, strFolder)
      Catch ex As Exception
        'Failure to write to ini file must fail silently to prevent corruption, e.g. by two computers attempting simultaneous writes of the same value.
      End Try
    End Set
  End Property

#End Region

End Class
