''' <summary>
''' Holds one version's settings: ID, name, description, comment type, visibility, system, allowed,
''' licensed, enabled and lock flags, unlock data, profile code and linked versions. The four type
''' objects are created once in the constructor (Budget, Monthly, Actual opening balance, Automatic
''' earnings) and exposed read-only, so Copy overwrites their Value instead of replacing them;
''' Enabled starts True. Clone builds a fresh Version and calls Copy, which also runs
''' LinkedVersions.Copy. CanAdjust returns True for the eleven listed version types and False for
''' any other, and ToString returns the version name.
''' </summary>
Public Class Version
    Implements System.ICloneable

    Private m_intVersionID As Integer
    Private m_strVersionName As String
    Private m_objVersionType As VersionType
    Private m_objPeriodsType As PeriodsType
    Private m_objVersionOpeningBalanceType As VersionOpeningBalanceType
    Private m_objVersionEarningsCalculationType As VersionEarningsCalculationType
    Private m_strVersionDescription As String
    Private m_strCommentType As String
    Private m_bolIsHidden As Boolean
    Private m_bolIsSystem As Boolean
    Private m_bolIsAllowed As Boolean
    Private m_bolIsLicensed As Boolean
    Private m_bolEnabled As Boolean
    Private m_bolLocked As Boolean
    Private m_strUnlockPassword As String
    Private m_bolUnlockedManually As Boolean
    Private m_intProfileCode As Integer
    Private m_objLinkedVersions As VersionLinks

    Public Sub New()
        MyBase.New()
        m_objVersionType = New VersionType(VersionTypeEnum.Budget)
        m_objPeriodsType = New PeriodsType(PeriodsTypeEnum.Monthly)
        m_objVersionOpeningBalanceType = New VersionOpeningBalanceType(VersionOpeningBalanceTypeEnum.Actual)
        m_objVersionEarningsCalculationType = New VersionEarningsCalculationType(VersionEarningsCalculationTypeEnum.Automatic)
        m_bolEnabled = True
        m_objLinkedVersions = New VersionLinks
    End Sub

    Public Property VersionID() As Integer
        Get
            Return m_intVersionID
        End Get
        Set(ByVal Value As Integer)
            m_intVersionID = Value
        End Set
    End Property

    Public Property VersionName() As String
        Get
            Return m_strVersionName
        End Get
        Set(ByVal Value As String)
            m_strVersionName = Value
        End Set
    End Property

    Public ReadOnly Property VersionType() As VersionType
        Get
            Return m_objVersionType
        End Get
    End Property

    Public ReadOnly Property PeriodsType() As PeriodsType
        Get
            Return m_objPeriodsType
        End Get
    End Property

    Public ReadOnly Property OpeningBalanceType() As VersionOpeningBalanceType
        Get
            Return m_objVersionOpeningBalanceType
        End Get
    End Property

    Public ReadOnly Property EarningsCalculationType() As VersionEarningsCalculationType
        Get
            Return m_objVersionEarningsCalculationType
        End Get
    End Property

    Public Property VersionDescription() As String
        Get
            Return m_strVersionDescription
        End Get
        Set(ByVal Value As String)
            m_strVersionDescription = Value
        End Set
    End Property

    Public Property CommentType() As String
        Get
            Return m_strCommentType
        End Get
        Set(ByVal Value As String)
            m_strCommentType = Value
        End Set
    End Property

    Public Property IsHidden() As Boolean
        Get
            Return m_bolIsHidden
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsHidden = Value
        End Set
    End Property

    Public Property IsSystem() As Boolean
        Get
            Return m_bolIsSystem
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsSystem = Value
        End Set
    End Property

    Public Property IsAllowed() As Boolean
        Get
            Return m_bolIsAllowed
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsAllowed = Value
        End Set
    End Property

    Public Property IsLicensed() As Boolean
        Get
            Return m_bolIsLicensed
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsLicensed = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return m_bolEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_bolEnabled = Value
        End Set
    End Property

    Public Property Locked() As Boolean
        Get
            Return m_bolLocked
        End Get
        Set(ByVal Value As Boolean)
            m_bolLocked = Value
        End Set
    End Property

    Public Property UnlockPassword() As String
        Get
            Return m_strUnlockPassword
        End Get
        Set(ByVal Value As String)
            m_strUnlockPassword = Value
        End Set
    End Property

    Public Property UnlockedManually() As Boolean
        Get
            Return m_bolUnlockedManually
        End Get
        Set(ByVal Value As Boolean)
            m_bolUnlockedManually = Value
        End Set
    End Property

    Public Property ProfileCode() As Integer
        Get
            Return m_intProfileCode
        End Get
        Set(ByVal Value As Integer)
            m_intProfileCode = Value
        End Set
    End Property

    Public Function CanAdjust() As Boolean
        Select Case m_objVersionType.Value
            Case VersionTypeEnum.Actual
                Return True
            Case VersionTypeEnum.AccrualsByCategory1
                Return True
            Case VersionTypeEnum.AccrualsByCompany
                Return True
            Case VersionTypeEnum.Budget
                Return True
            Case VersionTypeEnum.Cash
                Return True
            Case VersionTypeEnum.CashCRDR
                Return True
            Case VersionTypeEnum.DataFileAccountBudget
                Return True
            Case VersionTypeEnum.DataFileJobBudget
                Return True
            Case VersionTypeEnum.Orders
                Return True
            Case VersionTypeEnum.Quotes
                Return True
            Case VersionTypeEnum.Sales
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public ReadOnly Property LinkedVersions() As VersionLinks
        Get
            Return m_objLinkedVersions
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return m_strVersionName
    End Function

    Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    Public Function Clone() As Version
        Dim objReturn As Version

        objReturn = New Version
        objReturn.Copy(Me)
        Return objReturn
    End Function

    Public Sub Copy(ByVal o As Version)
        VersionID = o.VersionID
        VersionName = o.VersionName
        VersionType.value = o.VersionType.value
        PeriodsType.value = o.PeriodsType.value
        OpeningBalanceType.Value = o.OpeningBalanceType.Value
        EarningsCalculationType.Value = o.EarningsCalculationType.Value
        VersionDescription = o.VersionDescription
        CommentType = o.CommentType
        IsHidden = o.IsHidden
        IsLicensed = o.IsLicensed
        IsSystem = o.IsSystem
        IsAllowed = o.IsAllowed
        Enabled = o.Enabled
        Locked = o.Locked
        UnlockPassword = o.UnlockPassword
        UnlockedManually = o.UnlockedManually
        ProfileCode = o.ProfileCode
        LinkedVersions.Copy(o.LinkedVersions)
    End Sub

End Class
