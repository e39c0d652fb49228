Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration

''' <summary>
''' The data of the active workspace: one shared set of option sets and lists, built on the
''' active appspace. The lists are filled by their own Populate calls when a workspace is set
''' active; ClearMemory empties them again.
''' </summary>
Public Class ActiveWorkspace

    ''' <summary>
    ''' Created on the first Singleton call and kept for the rest of the process.
    ''' </summary>
    Private Shared m_objActiveWorkspace As ActiveWorkspace

    Private m_objWorkspaceInfos As WorkspaceInfos
    Private m_objWorkspaceOptions As WorkspaceOptions
    Private m_objUserOptions As UserOptions
    Private m_objEffectiveOptions As EffectiveOptions
    Private m_objFourWeeklyPeriodsSettings As FourWeeklyPeriodsSettings
    Private m_objDataWarehouses As DataWarehouses
    Private m_objCurrencies As SystemCurrencies
    Private m_objVersions As Versions
    Private m_objRequiredTables As RequiredTables
    Private m_objDataFiles As DataFiles
    Private m_objSecurityLogins As SecurityLogins
    ''' <summary>
    ''' No property exposes the controller; it links the effective options to the data files.
    ''' </summary>
    Private m_objEffectiveOptionsController As EffectiveOptionsController

    ''' <summary>
    ''' Build order matters: the effective options take the workspace options, and the lists
    ''' below take the effective options and each other.
    ''' </summary>
    Private Sub New()
        ' Licensing, Tables and DataFileTypes are taken from the app space once, here, so the
        ' lists keep these objects for the life of this instance.
        Dim objActiveAppSpace As ActiveAppSpace = ActiveAppSpace.Singleton()

        m_objWorkspaceInfos = New WorkspaceInfos
        m_objWorkspaceOptions = New WorkspaceOptions
        m_objUserOptions = New UserOptions
        ' Concretely, WorkspaceOptions must exist before EffectiveOptions, and EffectiveOptions
        ' before FourWeeklyPeriodsSettings, DataWarehouses and Versions, which RequiredTables then
        ' takes.
        m_objEffectiveOptions = New EffectiveOptions(objActiveAppSpace.Licensing, m_objWorkspaceOptions)
        m_objFourWeeklyPeriodsSettings = New FourWeeklyPeriodsSettings(m_objEffectiveOptions)
        m_objDataWarehouses = New DataWarehouses(objActiveAppSpace.Licensing, m_objEffectiveOptions)
        m_objCurrencies = New SystemCurrencies
        m_objVersions = New Versions(m_objEffectiveOptions)
        m_objRequiredTables = New RequiredTables(m_objDataWarehouses, m_objVersions, m_objEffectiveOptions, objActiveAppSpace.Tables)
        ' DataFiles needs the currencies, the warehouses and the required tables, so it is built
        ' after all of them.
        m_objDataFiles = New DataFiles(objActiveAppSpace.DataFileTypes, m_objCurrencies, m_objDataWarehouses, m_objRequiredTables, m_objEffectiveOptions)
        m_objSecurityLogins = New SecurityLogins
        ' Built last because it takes the data files.
        m_objEffectiveOptionsController = New EffectiveOptionsController(m_objEffectiveOptions, m_objDataFiles)
    End Sub

    ''' <summary>
    ''' Every caller gets the same instance, and ClearMemory empties the lists rather than replacing
    ''' them, so references handed out earlier stay current.
    ''' </summary>
    Public Shared Function Singleton() As ActiveWorkspace
        If m_objActiveWorkspace Is Nothing Then m_objActiveWorkspace = New ActiveWorkspace
        Return m_objActiveWorkspace
    End Function

    Public ReadOnly Property WorkspaceInfos() As WorkspaceInfos
        Get
            Return m_objWorkspaceInfos
        End Get
    End Property

    Public ReadOnly Property WorkspaceOptions() As WorkspaceOptions
        Get
            Return m_objWorkspaceOptions
        End Get
    End Property

    Public ReadOnly Property UserOptions() As UserOptions
        Get
            Return m_objUserOptions
        End Get
    End Property

    Public ReadOnly Property EffectiveOptions() As EffectiveOptions
        Get
            Return m_objEffectiveOptions
        End Get
    End Property

    Public ReadOnly Property FourWeeklyPeriodsSettings() As FourWeeklyPeriodsSettings
        Get
            Return m_objFourWeeklyPeriodsSettings
        End Get
    End Property

    Public ReadOnly Property DataWarehouses() As DataWarehouses
        Get
            Return m_objDataWarehouses
        End Get
    End Property

    Public ReadOnly Property Currencies() As SystemCurrencies
        Get
            Return m_objCurrencies
        End Get
    End Property

    Public ReadOnly Property Versions() As Versions
        Get
            Return m_objVersions
        End Get
    End Property

    Public ReadOnly Property RequiredTables() As RequiredTables
        Get
            Return m_objRequiredTables
        End Get
    End Property

    Public ReadOnly Property DataFiles() As DataFiles
        Get
            Return m_objDataFiles
        End Get
    End Property

    Public ReadOnly Property SecurityLogins() As SecurityLogins
        Get
            Return m_objSecurityLogins
        End Get
    End Property

    ''' <summary>
    ''' Empties the chosen groups, so the next Populate of each reads the workspace database
    ''' again. The user options live in the registry: clearing them recomputes their key.
    ''' </summary>
    Public Sub ClearMemory(ByVal bolWorkspace As Boolean, ByVal bolDataWarehouses As Boolean, ByVal bolDataFiles As Boolean, ByVal bolUserOptions As Boolean, ByVal bolVersions As Boolean)
        ' Each flag picks one group, and the groups are independent; for example, (True, False,
        ' False, False, False) empties only the workspace group. The effective options and the
        ' controller are not cleared by any flag.
        If bolWorkspace Then
            m_objWorkspaceInfos.Clear()
            m_objWorkspaceOptions.Clear()
            m_objFourWeeklyPeriodsSettings.Clear()
            m_objCurrencies.Clear()
            m_objSecurityLogins.Clear()
        End If
        If bolDataWarehouses Then m_objDataWarehouses.Clear()
        ' Data files and required tables are cleared together, as one group.
        If bolDataFiles Then
            m_objDataFiles.Clear()
            m_objRequiredTables.Clear()
        End If
        ' Unlike the other groups, the user options are filled again at once instead of being
        ' emptied.
        If bolUserOptions Then m_objUserOptions.Populate()
        If bolVersions Then m_objVersions.Clear()
    End Sub

End Class
