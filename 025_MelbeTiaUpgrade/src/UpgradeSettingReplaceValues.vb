''' <summary>
''' Pairs a source field and value with a destination field and value, plus an index and a process
''' flag. The collection keeps these pairs in insertion order for For Each or positional access.
''' </summary>
Public Class UpgradeSettingReplaceValue
    Private m_intIndex As Integer = 0
    Private m_strSourceFieldName As String = ""
    Private m_strDestinationFieldName As String = ""
    ''' <summary>
    ''' Declared as Object despite the str prefix, so source and destination values can be numbers,
    ''' dates or strings; both start as "".
    ''' </summary>
    Private m_strSourceValue As Object = ""
    Private m_strDestinationValue As Object = ""
    ''' <summary>
    ''' New entries are marked for processing unless a caller turns the flag off.
    ''' </summary>
    Private m_bolFlagProcess As Boolean = True


    Public Property Index() As Integer
        Get
            Return m_intIndex
        End Get
        Set(ByVal Value As Integer)
            m_intIndex = Value
        End Set
    End Property

    Public Property SourceFieldName() As String
        Get
            Return m_strSourceFieldName
        End Get
        Set(ByVal Value As String)
            m_strSourceFieldName = Value
        End Set
    End Property

    Public Property SourceValue() As Object
        Get
            Return m_strSourceValue
        End Get
        Set(ByVal Value As Object)
            m_strSourceValue = Value
        End Set
    End Property

    Public Property DestinationFieldName() As String
        Get
            Return m_strDestinationFieldName
        End Get
        Set(ByVal Value As String)
            m_strDestinationFieldName = Value
        End Set
    End Property

    Public Property DestinationValue() As Object
        Get
            Return m_strDestinationValue
        End Get
        Set(ByVal Value As Object)
            m_strDestinationValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Text form of the source value: Nothing or "" give "", and a number such as 3 gives "3".
    ''' </summary>
    Public Function ToSourceValueString() As String
        If Not m_strSourceValue Is Nothing Then
            Return m_strSourceValue.ToString
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Follows the same rule for the destination value.
    ''' </summary>
    Public Function ToDestinationValueString() As String
        If Not m_strDestinationValue Is Nothing Then
            Return m_strDestinationValue.ToString
        Else
            Return ""
        End If
    End Function

    Public Property FlagProcess() As Boolean
        Get
            Return m_bolFlagProcess
        End Get
        Set(ByVal Value As Boolean)
            m_bolFlagProcess = Value
        End Set
    End Property

End Class

Public Class UpgradeSettingReplaceValues
    Implements System.Collections.IEnumerable

    Private m_objReplaces As ArrayList
    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        ' A new list replaces the old one, so enumerators taken earlier keep the old items.
        m_objReplaces = New ArrayList
    End Sub

    Public Sub AddReplace(ByVal objReplace As UpgradeSettingReplaceValue)
        m_objReplaces.Add(objReplace)
    End Sub

    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeSettingReplaceValue
        ' This has no guard, so an out-of-range index throws from ArrayList instead of returning
        ' Nothing.
        Return m_objReplaces.Item(Index)
    End Function

    Public Function Count() As Integer
        Return m_objReplaces.Count
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objReplaces.GetEnumerator
    End Function

End Class
