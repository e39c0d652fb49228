' Keeps one shared ribbon workspace that works out the add-in's folders and loads the add-in's
' settings once. LoadSettings calls DetectFolders, which reads the running folder from the host
' workbook's location and the installation folder from the ribbon INI file there, falling back to
' the running folder. Only after a folder is found does it populate the menu workspace and then
' the active app space. The ribbon interface reference is stored through RibbonUI and must be set
' before InvalidateRibbon is called.
Imports MelbeTia.Core
Imports MelbeTia.Core.Excel
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace.Data
Imports MelbeTia.Menu
Imports MelbeTia.Processes
Imports MelbeTia.Ribbon.Shared



''' <summary>
''' Represents the main workspace where the Ribbon functionality is executed.
''' </summary>
Public Class RibbonWorkspace

#Region "Constructors"
    ''' <summary>
    ''' Default constructor.
    ''' </summary>        
    Private Sub New()
        '*************************************
        m_objRibbonUI = Nothing
        '*************************************
    End Sub
#End Region


#Region "Members"
    ''' <summary>
    ''' An empty or Nothing value here means settings are not loaded yet, so this field also acts as
    ''' the load-once flag.
    ''' </summary>
    Private m_strRunningFolder As String
    Private m_strInstallationFolder As String
    Private m_objRibbonUI As Microsoft.Office.Core.IRibbonUI = Nothing
#End Region


#Region "Properties"
    ''' <summary>
    ''' Get : Retrieves a pointer to the "RibbonXML" Sub being executed.
    ''' </summary>
    ''' <returns></returns>
    Public Property RibbonUI() As Microsoft.Office.Core.IRibbonUI
        Get
            Return m_objRibbonUI
        End Get
        Set(value As Microsoft.Office.Core.IRibbonUI)
            m_objRibbonUI = value
        End Set
    End Property
#End Region

#Region "User Interaction"
    ''' <summary>
    ''' This function "Loads" the settings required across the Addin.
    ''' </summary>        
    Public Sub LoadSettings()
        ' Once a running folder is recorded, later calls do nothing; a failed detection leaves it
        ' empty, so the next call tries again.
        If (m_strRunningFolder Is Nothing) OrElse (m_strRunningFolder.Length = 0) Then
            m_strRunningFolder = ""
            m_strInstallationFolder = ""
            DetectFolders()

            ' If no workbook was available or detection failed, the folder is empty and nothing is
            ' populated.
            If (m_strInstallationFolder IsNot Nothing) And (m_strInstallationFolder.Length > 0) Then
                ' The menu workspace is populated before the active app space.
                MenuWorkspace.Singleton().Populate()
                StartupDebug()
                ActiveAppSpace.Singleton().Populate(True, Nothing)
            End If
        End If
    End Sub

#End Region


#Region "Helper Functions"

    Private Sub DetectFolders()
        Try
            If (m_strRunningFolder Is Nothing) OrElse (m_strRunningFolder.Length = 0) Then
                If (Not Globals.ThisWorkbook Is Nothing) Then
                    '*************************************
                    '* The installation path location is determined (from the INI
                    '   file first (if it exists).  If it doesn't exist, then we
                    '   use the Workbook location.
                    '*************************************

                    m_strRunningFolder = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder(Globals.ThisWorkbook.FullName))
                    '*************************************
                    Dim objRibbonIniFile = New RibbonIniFile(m_strRunningFolder)
                    ' If the INI file gives an empty folder, the running folder is used instead;
                    ' for example, a workbook in C:\Tools gives C:\Tools for both.
                    m_strInstallationFolder = objRibbonIniFile.InstallationFolder
                    If (m_strInstallationFolder.Length = 0) Then
                        m_strInstallationFolder = m_strRunningFolder
                    End If
                    '*************************************
                    AppSpaceFileSystem.SetSystemFolder(m_strInstallationFolder)
                    ' The app space file system and the shared path constant both receive the same
                    ' installation folder.
                    MelbeTia.Core._Constants.EXECUTING_ASSEMBLY_PATH = m_strInstallationFolder
                    '*************************************
                End If
            End If
        Catch ex As Exception
            ' Both folders are cleared on any error, so LoadSettings skips populating and retries
            ' on its next call.
            System.Diagnostics.Trace.TraceError("RibbonWorkspace.DetectFolders: " & ex.ToString())
            m_strRunningFolder = ""
            m_strInstallationFolder = ""
        End Try
    End Sub

    Private Sub StartupDebug()
    End Sub

    ''' <summary>
    ''' Reload Ribbon.
    ''' </summary>        
    Public Sub InvalidateRibbon()
        ' RibbonUI must have been assigned first, or this call raises a NullReferenceException.
        Me.m_objRibbonUI.Invalidate()
    End Sub
    
#End Region


#Region "Singleton"
    Private Shared m_objSingleton As RibbonWorkspace
    Public Shared Function Singleton() As RibbonWorkspace
        ' The instance is created on first request; the private constructor makes this the only
        ' way to get one.
        If m_objSingleton Is Nothing Then m_objSingleton = New RibbonWorkspace()
        Return m_objSingleton
    End Function
#End Region


End Class
