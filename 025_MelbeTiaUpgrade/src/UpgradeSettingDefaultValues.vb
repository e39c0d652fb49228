''' <summary>
''' Describes a default value to apply to a named field and the algorithm used to apply it. The
''' collection keeps these defaults in insertion order for For Each or positional access.
''' </summary>
Public Class UpgradeSettingDefaultValue
    Private m_strFieldName As String = ""
    ''' <summary>
    ''' Starts as an empty string rather than Nothing and may hold any type, such as a number or a
    ''' date.
    ''' </summary>
    Private m_varDefaultValue As Object = ""
    ''' <summary>
    ''' Unless set, a default uses the SetValue algorithm.
    ''' </summary>
    Private m_intAlgorithm As UpgradeSettingDefaultValueAlgorithmEnum = UpgradeSettingDefaultValueAlgorithmEnum.SetValue

    Public Property FieldName() As String
        Get
            Return m_strFieldName
        End Get
        Set(ByVal Value As String)
            m_strFieldName = Value
        End Set
    End Property

    Public Property DefaultValue() As Object
        Get
            Return m_varDefaultValue
        End Get
        Set(ByVal Value As Object)
            m_varDefaultValue = Value
        End Set
    End Property
    
    Public Property Algorithm() As UpgradeSettingDefaultValueAlgorithmEnum
        Get
            Return m_intAlgorithm
        End Get
        Set(ByVal Value As UpgradeSettingDefaultValueAlgorithmEnum)
            m_intAlgorithm = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives the text form of the default: Nothing and "" both yield "", so this string cannot tell
    ''' them apart; a value of 42 yields "42".
    ''' </summary>
    Public Function ToDefaultValueString() As String
        If Not m_varDefaultValue Is Nothing Then
            Return m_varDefaultValue.ToString
        Else
            Return ""
        End If
    End Function

End Class

Public Class UpgradeSettingDefaultValues
    Implements System.Collections.IEnumerable

    Private m_objDefaults As ArrayList
    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        ' A new list replaces the old one, so enumerators taken before Clear keep the old items.
        m_objDefaults = New ArrayList
    End Sub

    Public Sub AddDefault(ByVal objDefault As UpgradeSettingDefaultValue)
        m_objDefaults.Add(objDefault)
    End Sub

    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeSettingDefaultValue
        ' This has no guard, so an out-of-range index throws ArgumentOutOfRangeException from
        ' ArrayList.
        Return m_objDefaults.Item(Index)
    End Function

    Public Function Count() As Integer
        Return m_objDefaults.Count
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objDefaults.GetEnumerator
    End Function

End Class
