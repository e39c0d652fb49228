''' <summary>
''' Wraps an ArchiveHistoricalDataMethodEnum value, the way a data file's get data treats its
''' history, with the fixed days, fixed date and update-history settings that go with it.
''' </summary>
Public Class ArchiveHistoricalDataMethod

    Private m_intValue As ArchiveHistoricalDataMethodEnum
    Private m_intFixedDays As Integer
    Private m_datFixedDate As Date
    Private m_bolUpdateHistory As Boolean

    Public Sub New(ByVal intValue As ArchiveHistoricalDataMethodEnum)
        m_intValue = intValue
    End Sub

    Public Property value() As ArchiveHistoricalDataMethodEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal intValue As ArchiveHistoricalDataMethodEnum)
            m_intValue = intValue
        End Set
    End Property

    Public Property FixedDays() As Integer
        Get
            Return m_intFixedDays
        End Get
        Set(ByVal value As Integer)
            m_intFixedDays = value
        End Set
    End Property

    Public Property FixedDate() As Date
        Get
            Return m_datFixedDate
        End Get
        Set(ByVal value As Date)
            m_datFixedDate = value
        End Set
    End Property

    Public Property UpdateHistory() As Boolean
        Get
            Return m_bolUpdateHistory
        End Get
        Set(ByVal value As Boolean)
            m_bolUpdateHistory = value
        End Set
    End Property

    Public ReadOnly Property UseFixedDays() As Boolean
        Get
            Return m_intValue = ArchiveHistoricalDataMethodEnum.PartialGetDataUsingFixedDays
        End Get
    End Property

    Public ReadOnly Property UseFixedDate() As Boolean
        Get
            Return m_intValue = ArchiveHistoricalDataMethodEnum.ArchiveGetDataUsingFixedDate OrElse m_intValue = ArchiveHistoricalDataMethodEnum.PartialGetDataUsingFixedDate
        End Get
    End Property

    Public ReadOnly Property IsPartialGetData() As Boolean
        Get
            Return m_intValue = ArchiveHistoricalDataMethodEnum.PartialGetDataUsingFixedDays OrElse m_intValue = ArchiveHistoricalDataMethodEnum.PartialGetDataUsingFixedDate
        End Get
    End Property

    ''' <summary>
    ''' Every method but the plain full get data and the partial ones keeps an archive of the
    ''' history.
    ''' </summary>
    Public ReadOnly Property IsArchivingHistory() As Boolean
        Get
            Return m_intValue <> ArchiveHistoricalDataMethodEnum.FullGetData AndAlso Not IsPartialGetData
        End Get
    End Property

    ''' <summary>
    ''' The get data reads from the archived copy of the interface when history is archived.
    ''' </summary>
    Public ReadOnly Property IsInterfaceArchived() As Boolean
        Get
            Return IsArchivingHistory
        End Get
    End Property

    Public Overrides Function ToString() As String
        Select Case m_intValue
            Case ArchiveHistoricalDataMethodEnum.ArchiveGetDataUsingFixedDate : Return "Archive history before a fixed date"
            Case ArchiveHistoricalDataMethodEnum.ArchiveGetDataUsingLockedPeriodDate : Return "Archive history before the locked period date"
            Case ArchiveHistoricalDataMethodEnum.ArchiveGetDataUsingPurgeDate : Return "Archive history before the purge date"
            Case ArchiveHistoricalDataMethodEnum.PartialGetDataUsingFixedDays : Return "Get the last fixed number of days only"
            Case ArchiveHistoricalDataMethodEnum.FullGetDataWithArchive : Return "Get everything and archive the history"
            Case ArchiveHistoricalDataMethodEnum.ArchiveGetDataUsingFinancialYear : Return "Archive history before the current financial year"
            Case ArchiveHistoricalDataMethodEnum.PartialGetDataUsingFixedDate : Return "Get data after a fixed date only"
            Case Else : Return "Get everything"
        End Select
    End Function

    ''' <summary>
    ''' A number that is no member gives FullGetData.
    ''' </summary>
    Public Shared Function FromInt32(ByVal intValue As Integer) As ArchiveHistoricalDataMethodEnum
        If intValue >= 0 AndAlso intValue <= 7 Then Return CType(intValue, ArchiveHistoricalDataMethodEnum)
        Return ArchiveHistoricalDataMethodEnum.FullGetData
    End Function

    Public Sub Copy(ByVal o As ArchiveHistoricalDataMethod)
        m_intValue = o.value
        m_intFixedDays = o.FixedDays
        m_datFixedDate = o.FixedDate
        m_bolUpdateHistory = o.UpdateHistory
    End Sub

    ''' <summary>
    ''' Equal to another instance or enum value with the same method, so a list selects it.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If TypeOf o Is ArchiveHistoricalDataMethod Then Return DirectCast(o, ArchiveHistoricalDataMethod).value = m_intValue
        If TypeOf o Is ArchiveHistoricalDataMethodEnum Then Return DirectCast(o, ArchiveHistoricalDataMethodEnum) = m_intValue
        Return False
    End Function

End Class
