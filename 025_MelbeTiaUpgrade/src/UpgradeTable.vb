''' <summary>
''' Describes one table step of an upgrade: an identifier, a position, a caption, and a destination
''' given as either a table name or SQL text. It also carries nine setting collections: source
''' connections and tables, default values and fields, ignored fields, replacement values, unique
''' names, and primary and foreign IDs. The scalar values are settable. Each collection is created
''' once in the constructor and exposed read-only, so callers fill the existing instance through its
''' own methods rather than replacing it.
''' </summary>
Public Class UpgradeTable

    Private m_strID As String
    Private m_intIndex As Integer
    Private m_strCaption As String
    ''' <summary>
    ''' Holds either a table name or SQL text, and nothing in this class tells the two apart.
    ''' </summary>
    Private m_strDestinationTableNameOrSQL As String
    Private m_objSourceConnections As UpgradeSettingSourceConnections
    Private m_objSourceTables As UpgradeSettingSourceTables
    Private m_objDefaultValues As UpgradeSettingDefaultValues
    Private m_objDefaultFields As UpgradeSettingDefaultFields
    Private m_objIgnoreFields As UpgradeSettingIgnoreFields
    Private m_objReplaceValues As UpgradeSettingReplaceValues
    Private m_objUniqueNames As UpgradeSettingUniqueNames
    Private m_objPrimaryIDs As UpgradeSettingPrimaryIDs
    Private m_objForeignIDs As UpgradeSettingForeignIDs

    Public Property ID() As String
        Get
            Return m_strID
        End Get
        Set(ByVal Value As String)
            m_strID = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given; it is not checked or kept in step with the table's position inside
    ''' UpgradeTables.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Return m_intIndex
        End Get
        Set(ByVal Value As Integer)
            m_intIndex = Value
        End Set
    End Property
    Public Property Caption() As String
        Get
            Return m_strCaption
        End Get
        Set(ByVal Value As String)
            m_strCaption = Value
        End Set
    End Property
    Public Property DestinationTableNameOrSQL() As String
        Get
            Return m_strDestinationTableNameOrSQL
        End Get
        Set(ByVal Value As String)
            m_strDestinationTableNameOrSQL = Value
        End Set
    End Property
    ''' <summary>
    ''' Being read-only stops the reference from being replaced, but the collection's contents can
    ''' still change through its own members.
    ''' </summary>
    Public ReadOnly Property SourceConnections() As UpgradeSettingSourceConnections
        Get
            Return m_objSourceConnections
        End Get
    End Property
    Public ReadOnly Property SourceTables() As UpgradeSettingSourceTables
        Get
            Return m_objSourceTables
        End Get
    End Property
    Public ReadOnly Property DefaultValues() As UpgradeSettingDefaultValues
        Get
            Return m_objDefaultValues
        End Get
    End Property
    Public ReadOnly Property DefaultFields() As UpgradeSettingDefaultFields
        Get
            Return m_objDefaultFields
        End Get
    End Property
    Public ReadOnly Property IgnoreFields() As UpgradeSettingIgnoreFields
        Get
            Return m_objIgnoreFields
        End Get
    End Property
    Public ReadOnly Property ReplaceValues() As UpgradeSettingReplaceValues
        Get
            Return m_objReplaceValues
        End Get
    End Property
    Public ReadOnly Property UniqueNames() As UpgradeSettingUniqueNames
        Get
            Return m_objUniqueNames
        End Get
    End Property
    Public ReadOnly Property PrimaryIDs() As UpgradeSettingPrimaryIDs
        Get
            Return m_objPrimaryIDs
        End Get
    End Property
    Public ReadOnly Property ForeignIDs() As UpgradeSettingForeignIDs
        Get
            Return m_objForeignIDs
        End Get
    End Property


    Public Sub New()
        ' Strings start as "" rather than Nothing, so readers can use them without null checks.
        m_strID = ""
        m_intIndex = 0
        m_strCaption = ""
        m_strDestinationTableNameOrSQL = ""
        ' None of these collections is reassigned after this point, so the read-only properties
        ' never return Nothing.
        m_objSourceConnections = New UpgradeSettingSourceConnections()
        m_objSourceTables = New UpgradeSettingSourceTables()
        m_objDefaultValues = New UpgradeSettingDefaultValues()
        m_objDefaultFields = New UpgradeSettingDefaultFields()
        m_objIgnoreFields = New UpgradeSettingIgnoreFields()
        m_objReplaceValues = New UpgradeSettingReplaceValues()
        ' Its constructor runs Clear, so AddUniqueName can be called on it right away.
        m_objUniqueNames = New UpgradeSettingUniqueNames()
        m_objPrimaryIDs = New UpgradeSettingPrimaryIDs()
        m_objForeignIDs = New UpgradeSettingForeignIDs()

    End Sub
End Class
