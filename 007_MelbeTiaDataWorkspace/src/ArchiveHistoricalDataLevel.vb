''' <summary>
''' Wraps an ArchiveHistoricalDataLevelEnum value: how much of the historical data a get data
''' archives. Stored in the workspace options as its number.
''' </summary>
Public Class ArchiveHistoricalDataLevel

    Private Const CAPTION_ALL As String = "Archive all historical data"
    Private Const CAPTION_TRANSACTION_ONLY As String = "Archive historical transactions only"

    Private m_intValue As ArchiveHistoricalDataLevelEnum

    Public Sub New(ByVal intValue As ArchiveHistoricalDataLevelEnum)
        m_intValue = intValue
    End Sub

    Public Sub New(ByVal intValue As Integer)
        m_intValue = FromInt32(intValue)
    End Sub

    Public Property Value() As ArchiveHistoricalDataLevelEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal value As ArchiveHistoricalDataLevelEnum)
            m_intValue = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        If m_intValue = ArchiveHistoricalDataLevelEnum.All Then Return CAPTION_ALL
        Return CAPTION_TRANSACTION_ONLY
    End Function

    ''' <summary>
    ''' 0 is All; 1 and any other number give TransactionOnly, the default.
    ''' </summary>
    Public Shared Function FromInt32(ByVal intValue As Integer) As ArchiveHistoricalDataLevelEnum
        If intValue = 0 Then Return ArchiveHistoricalDataLevelEnum.All
        Return ArchiveHistoricalDataLevelEnum.TransactionOnly
    End Function

    ''' <summary>
    ''' Equal to another instance or enum value with the same Value, so a list selects it.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If TypeOf o Is ArchiveHistoricalDataLevel Then Return DirectCast(o, ArchiveHistoricalDataLevel).Value = m_intValue
        If TypeOf o Is ArchiveHistoricalDataLevelEnum Then Return DirectCast(o, ArchiveHistoricalDataLevelEnum) = m_intValue
        Return False
    End Function

    Public Shared ReadOnly Property All() As ArchiveHistoricalDataLevel()
        Get
            Return New ArchiveHistoricalDataLevel() {New ArchiveHistoricalDataLevel(ArchiveHistoricalDataLevelEnum.TransactionOnly), New ArchiveHistoricalDataLevel(ArchiveHistoricalDataLevelEnum.All)}
        End Get
    End Property

End Class
