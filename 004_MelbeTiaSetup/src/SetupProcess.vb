' Serves as a modal scrolling-progress action whose Run installs the software. When an upgrade
' source is given, it also upgrades the copied installation and can create and upgrade a
' workspace. One ScrollingProgressEvents object is shared with the install process, the upgrade
' process and the workspace upgrader, so all their progress text goes through the same events.
' Most public property setters forward their values to those three objects.
' CheckCreateWorkspaceFromSystemFolder must run after UpgradeSource is set and before Run for a
' workspace to be created. Completion is reported through the Finished event and a message box.
Option Explicit On
Option Strict On

Imports ADODB

Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core

Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes
Imports MelbeTia.Upgrade


Public Class SetupProcess
    Implements IScrollingProgressableAction

    Public Event Finished As EventHandler

    Private m_objSoftwareInstallProcess As SoftwareInstallProcess
    Private m_objSoftwareUpgradeProcess As SoftwareUpgradeProcess
    Private m_objWorkspaceUpgrader As WorkspaceUpgrader

    Private m_objEvents As ScrollingProgressEvents = New ScrollingProgressEvents()

    Private m_strInstallationPath As String
    ''' <summary>
    ''' Empty means no upgrade, and InstallSoftware then skips the upgrade and workspace steps.
    ''' </summary>
    Private m_strUpgradeSource As String = ""
    Private m_strReports() As String
    Private m_strDataWarehouses() As String
    ''' <summary>
    ''' Set only by CheckCreateWorkspaceFromSystemFolder.
    ''' </summary>
    Private m_bolUpgradeWorkspace As Boolean = False
    ''' <summary>
    ''' Base name for the created workspace. CreateWorkspace overwrites it with the name actually
    ''' used.
    ''' </summary>
    Private m_strUpgradeWorkspaceName As String = "Workspace 1"

#Region "Process"
    Public Sub New()
        m_objSoftwareInstallProcess = New SoftwareInstallProcess()
        m_objSoftwareInstallProcess.Events = m_objEvents
        m_objSoftwareUpgradeProcess = New SoftwareUpgradeProcess()
        m_objSoftwareUpgradeProcess.Events = m_objEvents

        m_objWorkspaceUpgrader = New WorkspaceUpgrader()
        m_objWorkspaceUpgrader.Events = m_objEvents
        m_objWorkspaceUpgrader.FlagPromptComplete = False

        m_strInstallationPath = ""
        m_strReports = New String() {}
        m_strDataWarehouses = New String() {}

    End Sub

    ''' <summary>
    ''' The interface members are Private, so they can be reached only through
    ''' IScrollingProgressableAction.
    ''' </summary>
    Private ReadOnly Property ActionName() As String Implements IScrollingProgressableAction.ActionName
        Get
            Return "Installation"
        End Get
    End Property
    Private ReadOnly Property ProductName() As String Implements IScrollingProgressableAction.ProductName
        Get
            Return ActiveAppSpace.Singleton.InitialisationOptions.ProductNameAndVersion
        End Get
    End Property
    Private ReadOnly Property LogFilePath() As String Implements IScrollingProgressableAction.LogFilePath
        Get
            ' Recomputed on every read, so reads a second apart name different files.
            Return GetLogFilePath()
        End Get
    End Property
    Private ReadOnly Property IScrollingProgressableAction_Events() As ScrollingProgressEvents Implements IScrollingProgressableAction.Events
        Get
            Return m_objEvents
        End Get
    End Property
    Private ReadOnly Property IsModal() As Boolean Implements IScrollingProgressableAction.IsModal
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' The Boolean result of InstallSoftware is dropped here. The outcome shows only in the
    ''' progress text.
    ''' </summary>
    Private Sub Run() Implements IScrollingProgressableAction.Run
        InstallSoftware()
    End Sub
#End Region

#Region "Events"

    ''' <summary>
    ''' A new value replaces this class's reference and the object given to the sub-processes in
    ''' New.
    ''' </summary>
    Public Property Events() As ScrollingProgressEvents
        Get
            Return m_objEvents
        End Get
        Set(ByVal value As ScrollingProgressEvents)
            m_objEvents = value
            m_objSoftwareInstallProcess.Events = value
            m_objSoftwareUpgradeProcess.Events = value
            m_objWorkspaceUpgrader.Events = value
        End Set
    End Property

#End Region

#Region "Methods"
    Public Property InstallationPath() As String
        Get
            Return m_strInstallationPath
        End Get
        Set(ByVal Value As String)
            m_strInstallationPath = Value
            m_objSoftwareInstallProcess.InstallationPath = Value
        End Set
    End Property
    Public Property UpgradeSource() As String
        Get
            Return m_strUpgradeSource
        End Get
        Set(ByVal Value As String)
            m_strUpgradeSource = Value
            m_objSoftwareUpgradeProcess.SourceSystemFolder = Value
        End Set
    End Property

    ''' <summary>
    ''' Not forwarded to any sub-process. Only CreateWorkspace uses it.
    ''' </summary>
    Public Property UpgradeWorkspaceName() As String
        Get
            Return m_strUpgradeWorkspaceName
        End Get
        Set(value As String)
            m_strUpgradeWorkspaceName = value
        End Set
    End Property
    Public Property Reports() As String()
        Get
            Return m_strReports
        End Get
        Set(ByVal Value As String())
            m_strReports = Value
            m_objSoftwareUpgradeProcess.Reports = Value
        End Set
    End Property
    Public Property DataWarehouses() As String()
        Get
            Return m_strDataWarehouses
        End Get
        Set(ByVal Value As String())
            m_strDataWarehouses = Value
            m_objWorkspaceUpgrader.DataWarehouses = Value
        End Set
    End Property

    ''' <summary>
    ''' Initialises the workspace upgrade from m_strUpgradeSource and stores the result. Call it
    ''' after UpgradeSource is set, because the field is read here, and before InstallSoftware,
    ''' which creates a workspace only when the stored result is True.
    ''' </summary>
    Public Function CheckCreateWorkspaceFromSystemFolder() As Boolean
        m_bolUpgradeWorkspace = m_objWorkspaceUpgrader.InitialiseUpgrade(m_strUpgradeSource, False, False, Nothing)
        Return m_bolUpgradeWorkspace
    End Function
    Public Function InstallSoftware() As Boolean
        Dim bolSuccess As Boolean = True

        m_objEvents.AddProgressTextEvent.FireEvent("Installing " & _
                        ActiveAppSpace.Singleton.InitialisationOptions.ProductNameAndVersion)
        m_objEvents.AddProgressTextEvent.FireEvent("")

        ' Each later step runs only while every earlier one succeeded, so the first failure skips
        ' the rest.
        If bolSuccess Then bolSuccess = m_objSoftwareInstallProcess.InstallSoftware()

        If m_strUpgradeSource.Length > 0 Then

            If bolSuccess Then bolSuccess = m_objSoftwareUpgradeProcess.UpgradeInstallation()

            ' The app space is reloaded after the installation upgrade, so the workspace steps run
            ' on a freshly populated app space.
            If bolSuccess Then ActiveAppSpace.Singleton().Populate(True)

            If m_bolUpgradeWorkspace Then

                If bolSuccess Then bolSuccess = CreateWorkspace()

                If bolSuccess Then m_objWorkspaceUpgrader.UpgradeWorkspace()

            End If

        End If

        ' UpgradePath is cleared only when every step succeeded.
        If bolSuccess Then ActiveAppSpace.Singleton().RegistryOptions.UpgradePath = ""

        ' The completion text and callback run whether or not the steps succeeded. Only the return
        ' value carries the outcome.
        m_objEvents.AddProgressTextEvent.FireEvent("Installation Complete")
        m_objEvents.AddProgressTextEvent.FireEvent("")

        ' InternalComplete is passed through the shared CodeEvent with no parameter object, rather
        ' than being called directly.
        m_objEvents.CodeEvent.FireEvent(AddressOf InternalComplete, Nothing)

        Return bolSuccess
    End Function

    ''' <summary>
    ''' RaiseEvent is synchronous, so Finished handlers have run before the message box appears.
    ''' </summary>
    Private Sub InternalComplete(objParameters As Object)
        RaiseEvent Finished(Me, New EventArgs())
        MessageBox.Show("The installation is complete!", "Installation Complete", MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' Creates a workspace under an unused name, makes it active and installs its data warehouses.
    ''' bolSuccess is never changed, so the function returns True unless an exception escapes.
    ''' </summary>
    Private Function CreateWorkspace() As Boolean
        Dim bolSuccess As Boolean = True
        Dim objWorkspaces As Workspaces
        Dim objWorkspace As Workspace

        Dim strFolder As String
        Dim strName As String
        Dim i As Integer
        Dim bolExists As Boolean

        objWorkspaces = ActiveAppSpace.Singleton().Workspaces
        objWorkspaces.Populate()

        strFolder = FileSystemWrapper.SafeFolder(WorkspaceFileSystem.GetWorkspacesFolder())
        strName = m_strUpgradeWorkspaceName

        ' Tries the base name, then base_1, base_2 and so on, taking the first name that is
        ' neither a listed workspace nor an existing folder under the workspaces folder. For
        ' example, if "Workspace 1" and "Workspace 1_1" are taken, the loop ends with "Workspace
        ' 1_2". Each suffix replaces the previous one rather than stacking.
        i = 0
        Do
            If objWorkspaces.Exists(strName) Then
                bolExists = True
            ElseIf FileSystemWrapper.FolderExists(FileSystemWrapper.SafeFolder(strFolder & strName)) Then
                bolExists = True
            Else
                bolExists = False
            End If

            If bolExists Then
                i = i + 1
                strName = m_strUpgradeWorkspaceName & "_" & i.ToString()
            End If

        Loop While bolExists

        ' Stored so that UpgradeWorkspaceName reports the name actually used.
        m_strUpgradeWorkspaceName = strName

        ' One name serves as the name, description, path and UNC path.
        objWorkspace = New Workspace()
        objWorkspace.WorkspaceName = m_strUpgradeWorkspaceName
        objWorkspace.WorkspaceDescription = m_strUpgradeWorkspaceName
        objWorkspace.WorkspacePath = m_strUpgradeWorkspaceName
        objWorkspace.WorkspaceUNCPath = m_strUpgradeWorkspaceName
        ' The workspace is saved, added to the in-memory list and made active before data
        ' warehouses are installed into it.
        objWorkspaces.Save(objWorkspace)
        objWorkspaces.Add(objWorkspace)
        objWorkspaces.ActiveWorkspace = objWorkspace

        WorkspaceProcessor.InstallDataWarehouses(objWorkspace, True)

        Return bolSuccess

    End Function

    ''' <summary>
    ''' Builds InstallationPath &amp; "Logs\Software Logs\yyMMdd - HHmmss - Installation.txt" from
    ''' local time, taking the year Mod 100 and zero-padding each part to two digits. The path is
    ''' joined straight onto InstallationPath, so it is relative when that is empty.
    ''' </summary>
    Private Function GetLogFilePath() As String
        Dim dtmNow As DateTime
        Dim strLogFilePath As String

        dtmNow = DateTime.Now

        strLogFilePath = m_strInstallationPath & "Logs\Software Logs\"
        strLogFilePath = strLogFilePath & (dtmNow.Year Mod 100).ToString("00") & dtmNow.Month.ToString("00") & dtmNow.Day.ToString("00") _
                                & " - " _
                                & dtmNow.Hour.ToString("00") & dtmNow.Minute.ToString("00") & dtmNow.Second.ToString("00") _
                                & " - Installation.txt"

        Return strLogFilePath

    End Function


#End Region


End Class
