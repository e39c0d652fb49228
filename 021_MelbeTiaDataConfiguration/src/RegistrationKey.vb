' Holds the state of one registration key: ID, key text, creation and activation dates, an IRegKey
' object, void, valid and expired flags, whether it can expire, and an expiry date. Callers set
' every value through plain properties. IsActivated is the only member computed from others.
' Date.MinValue stands for a date that has not been set.
Imports MelbeTia.Core
Public Class RegistrationKey

    Private m_intRegistrationKeyID As Integer
    Private m_strRegistrationKey As String = ""
    ''' <summary>
    ''' These Date.MinValue defaults mean "not set", and IsActivated depends on DateActivated
    ''' keeping its default until a real activation date is assigned.
    ''' </summary>
    Private m_varDateCreated As Date = Date.MinValue
    Private m_varDateActivated As Date = Date.MinValue
    Private m_objRegKeyObject As IRegKey
    Private m_bolIsLicense As Boolean
    Private m_bolIsTrial As Boolean
    Private m_bolIsVoid As Boolean
    Private m_bolIsValid As Boolean
    Private m_bolIsExpired As Boolean
    Private m_bolCanExpire As Boolean
    Private m_varExpiryDate As Date = Date.MinValue

    Public Property RegistrationKeyID() As Integer
        Get
            RegistrationKeyID = m_intRegistrationKeyID
        End Get
        Set(ByVal Value As Integer)
            m_intRegistrationKeyID = Value
        End Set
    End Property

    Public Property RegistrationKey() As String
        Get
            RegistrationKey = m_strRegistrationKey
        End Get
        Set(ByVal Value As String)
            m_strRegistrationKey = Value
        End Set
    End Property

    Public Property DateCreated() As Date
        Get
            DateCreated = m_varDateCreated
        End Get
        Set(ByVal Value As Date)
            m_varDateCreated = Value
        End Set
    End Property

    Public Property DateActivated() As Date
        Get
            DateActivated = m_varDateActivated
        End Get
        Set(ByVal Value As Date)
            m_varDateActivated = Value
        End Set
    End Property

    ''' <summary>
    ''' True once DateActivated holds any date other than Date.MinValue; the test uses
    ''' ValidationWrapper.IsDateEqual rather than the = operator.
    ''' </summary>
    Public ReadOnly Property IsActivated() As Boolean
        Get
            IsActivated = Not ValidationWrapper.IsDateEqual(m_varDateActivated, Date.MinValue)
        End Get
    End Property

    Public Property RegKeyObject() As IRegKey
        Get
            RegKeyObject = m_objRegKeyObject
        End Get
        Set(ByVal Value As IRegKey)
            m_objRegKeyObject = Value
        End Set
    End Property

    Public Property IsVoid() As Boolean
        Get
            IsVoid = m_bolIsVoid
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsVoid = Value
        End Set
    End Property

    ''' <summary>
    ''' IsValid, IsExpired, CanExpire and ExpiryDate are stored independently, and nothing here
    ''' keeps them consistent with each other, so callers set them together.
    ''' </summary>
    Public Property IsValid() As Boolean
        Get
            IsValid = m_bolIsValid
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsValid = Value
        End Set
    End Property

    Public Property IsExpired() As Boolean
        Get
            IsExpired = m_bolIsExpired
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsExpired = Value
        End Set
    End Property

    Public Property CanExpire() As Boolean
        Get
            CanExpire = m_bolCanExpire
        End Get
        Set(ByVal Value As Boolean)
            m_bolCanExpire = Value
        End Set
    End Property

    Public Property ExpiryDate() As Date
        Get
            ExpiryDate = m_varExpiryDate
        End Get
        Set(ByVal Value As Date)
            m_varExpiryDate = Value
        End Set
    End Property

End Class
