' Holds per-session state in memory: a session identifier, the current filter category and name,
' and a set of Boolean flags recording what the application is doing at the moment. The
' constructor calls Clear, and Clear resets every field. A new or cleared instance therefore
' starts with a fresh GUID session ID, empty filter strings and every flag False. The properties
' only read and write their fields, except the CurrentSessionID getter, which issues a new ID when
' the stored one is empty.
Imports System
Public Class TemporaryOptions

    ''' <summary>
    ''' Holds a GUID string produced by CreateNewSessionID, or whatever a caller assigned through
    ''' CurrentSessionID.
    ''' </summary>
    Private m_strCurrentSessionID As String
    Private m_strCurrentFilterCategory As String
    Private m_strCurrentFilterName As String

    ''' <summary>
    ''' The Boolean flags below have no logic linking them; each changes only through its own
    ''' property or through Clear, which sets all of them to False.
    ''' </summary>
    Private m_bolClosingWorkbook As Boolean
    Private m_bolEnableAutoCalculateTreeData As Boolean
    Private m_bolEnableDeveloperMode As Boolean
    Private m_bolHasUsedComments As Boolean
    Private m_bolHasShownConfirmExternalMYOBBackup As Boolean
    Private m_bolIsAccountHierarchyDirty As Boolean
    Private m_bolIsAutoUploadRunning As Boolean
    Private m_bolIsClearingReports As Boolean
    Private m_bolIsGetDataRunning As Boolean
    Private m_bolIsRefreshingWorksheet As Boolean
    Private m_bolIsOpeningMenuWorkbook As Boolean
    Private m_bolIsOptimizingReports As Boolean
    Private m_bolIsPublishing As Boolean
    Private m_bolSavingWorkbook As Boolean
    Private m_bolQuittingBudgetlink As Boolean

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        ' Clear also replaces the session ID, so a cleared instance no longer shares its ID with
        ' anything recorded before the reset.
        Me.CreateNewSessionID()
        ' Filter strings are reset to "" rather than Nothing, so callers can read their Length
        ' safely after Clear.
        m_strCurrentFilterCategory = ""
        m_strCurrentFilterName = ""
        m_bolClosingWorkbook = False
        m_bolEnableAutoCalculateTreeData = False
        ' Developer mode is reset along with the activity flags, so it must be switched on again
        ' after every Clear.
        m_bolEnableDeveloperMode = False
        m_bolHasUsedComments = False
        ' After Clear this flag reads False again, even if it was True before.
        m_bolHasShownConfirmExternalMYOBBackup = False
        m_bolIsAccountHierarchyDirty = False
        m_bolIsAutoUploadRunning = False
        m_bolIsClearingReports = False
        m_bolIsGetDataRunning = False
        m_bolIsRefreshingWorksheet = False
        m_bolIsOpeningMenuWorkbook = False
        m_bolIsOptimizingReports = False
        m_bolIsPublishing = False
        m_bolSavingWorkbook = False
        m_bolQuittingBudgetlink = False
    End Sub

    Public Function CreateNewSessionID() As String
        ' Guid.ToString gives the default 36-character form of 32 hex digits in hyphenated groups.
        ' The value is stored and returned, so the caller receives the same ID the property will
        ' report.
        m_strCurrentSessionID = Guid.NewGuid().ToString         'Generates a new unique GUID
        Return m_strCurrentSessionID
    End Function

    Public Property CurrentSessionID() As String
        Get
            ' Assigning "" is a way to force a new ID: the next read generates and stores a fresh
            ' GUID instead of returning the empty string.
            If m_strCurrentSessionID.Length = 0 Then Me.CreateNewSessionID()
            Return m_strCurrentSessionID
        End Get
        Set(ByVal value As String)
            ' Any string is accepted unchanged, so an ID from elsewhere can be adopted for this
            ' session.
            m_strCurrentSessionID = value
        End Set
    End Property

    Public Property CurrentFilterCategory() As String
        Get
            Return m_strCurrentFilterCategory
        End Get
        Set(ByVal value As String)
            m_strCurrentFilterCategory = value
        End Set
    End Property

    Public Property CurrentFilterName() As String
        Get
            Return m_strCurrentFilterName
        End Get
        Set(ByVal value As String)
            m_strCurrentFilterName = value
        End Set
    End Property

    Public Property ClosingWorkbook() As Boolean
        Get
            Return m_bolClosingWorkbook
        End Get
        Set(ByVal value As Boolean)
            m_bolClosingWorkbook = value
        End Set
    End Property

    Public Property EnableAutoCalculateTreeData() As Boolean
        Get
            Return m_bolEnableAutoCalculateTreeData
        End Get
        Set(ByVal value As Boolean)
            m_bolEnableAutoCalculateTreeData = value
        End Set
    End Property

    Public Property EnableDeveloperMode() As Boolean
        Get
            Return m_bolEnableDeveloperMode
        End Get
        Set(ByVal value As Boolean)
            m_bolEnableDeveloperMode = value
        End Set
    End Property

    Public Property HasUsedComments() As Boolean
        Get
            Return m_bolHasUsedComments
        End Get
        Set(ByVal value As Boolean)
            m_bolHasUsedComments = value
        End Set
    End Property

    Public Property HasShownConfirmExternalMYOBBackup() As Boolean
        Get
            Return m_bolHasShownConfirmExternalMYOBBackup
        End Get
        Set(ByVal value As Boolean)
            m_bolHasShownConfirmExternalMYOBBackup = value
        End Set
    End Property

    Public Property IsAccountHierarchyDirty() As Boolean
        Get
            Return m_bolIsAccountHierarchyDirty
        End Get
        Set(ByVal value As Boolean)
            m_bolIsAccountHierarchyDirty = value
        End Set
    End Property

    Public Property IsAutoUploadRunning() As Boolean
        Get
            Return m_bolIsAutoUploadRunning
        End Get
        Set(ByVal value As Boolean)
            m_bolIsAutoUploadRunning = value
        End Set
    End Property

    Public Property IsGetDataRunning() As Boolean
        Get
            Return m_bolIsGetDataRunning
        End Get
        Set(ByVal value As Boolean)
            m_bolIsGetDataRunning = value
        End Set
    End Property

    Public Property IsRefreshingWorksheet() As Boolean
        Get
            Return m_bolIsRefreshingWorksheet
        End Get
        Set(ByVal value As Boolean)
            m_bolIsRefreshingWorksheet = value
        End Set
    End Property

    Public Property IsOpeningMenuWorkbook() As Boolean
        Get
            Return m_bolIsOpeningMenuWorkbook
        End Get
        Set(ByVal value As Boolean)
            m_bolIsOpeningMenuWorkbook = value
        End Set
    End Property

    Public Property IsClearingReports() As Boolean
        Get
            Return m_bolIsClearingReports
        End Get
        Set(ByVal value As Boolean)
            m_bolIsClearingReports = value
        End Set
    End Property

    Public Property IsOptimizingReports() As Boolean
        Get
            Return m_bolIsOptimizingReports
        End Get
        Set(ByVal value As Boolean)
            m_bolIsOptimizingReports = value
        End Set
    End Property

    Public Property IsPublishing() As Boolean
        Get
            Return m_bolIsPublishing
        End Get
        Set(ByVal value As Boolean)
            m_bolIsPublishing = value
        End Set
    End Property

    Public Property SavingWorkbook() As Boolean
        Get
            Return m_bolSavingWorkbook
        End Get
        Set(ByVal value As Boolean)
            m_bolSavingWorkbook = value
        End Set
    End Property

    Public Property QuittingBudgetlink() As Boolean
        Get
            Return m_bolQuittingBudgetlink
        End Get
        Set(ByVal value As Boolean)
            m_bolQuittingBudgetlink = value
        End Set
    End Property

End Class
