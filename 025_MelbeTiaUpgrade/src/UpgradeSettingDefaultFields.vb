''' <summary>
''' Describes a field mapping from a source field name to a destination field name, with an index
''' and a process flag. The collection keeps mappings in insertion order for For Each or positional
''' access.
''' </summary>
Public Class UpgradeSettingDefaultField
    Private m_intIndex As Integer = 0
    Private m_strSourceFieldName As String = ""
    Private m_strDestinationFieldName As String = ""
    ''' <summary>
    ''' New mappings are marked for processing unless a caller turns the flag off.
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

    Public Property DestinationFieldName() As String
        Get
            Return m_strDestinationFieldName
        End Get
        Set(ByVal Value As String)
            m_strDestinationFieldName = Value
        End Set
    End Property

    Public Property FlagProcess() As Boolean
        Get
            Return m_bolFlagProcess
        End Get
        Set(ByVal Value As Boolean)
            m_bolFlagProcess = Value
        End Set
    End Property

End Class

Public Class UpgradeSettingDefaultFields
    Implements System.Collections.IEnumerable

    Private m_objDefaults As ArrayList
    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        ' A fresh list replaces the old one, so enumerators taken earlier still see the previous
        ' entries.
        m_objDefaults = New ArrayList
    End Sub

    Public Sub AddDefault(ByVal objDefault As UpgradeSettingDefaultField)
        m_objDefaults.Add(objDefault)
    End Sub

    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeSettingDefaultField
        On Error Resume Next
        ' On Error Resume Next turns an out-of-range index into a Nothing result.
        Return m_objDefaults.Item(Index)
    End Function

    Public Function Count() As Integer
        ' This is 0 after construction or Clear, and it has no error handling, unlike ItemByIndex.
        Return m_objDefaults.Count
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objDefaults.GetEnumerator
    End Function

End Class
