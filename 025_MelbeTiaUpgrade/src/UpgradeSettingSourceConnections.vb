''' <summary>
''' Holds source connection paths, each tagged with an index, in a list kept in the order they were
''' added. Callers reach them by position or with For Each.
''' </summary>
Public Class UpgradeSettingSourceConnection
    Private m_intIndex As Integer = 0
    ''' <summary>
    ''' The Index is stored apart from the list position, so it need not match the argument given to
    ''' ItemByIndex.
    ''' </summary>
    Private m_strSourceConnectionPath As String = ""

    Public Property Index() As Integer
        Get
            Return m_intIndex
        End Get
        Set(ByVal Value As Integer)
            m_intIndex = Value
        End Set
    End Property

    Public Property SourceConnectionPath() As String
        Get
            Return m_strSourceConnectionPath
        End Get
        Set(ByVal Value As String)
            m_strSourceConnectionPath = Value
        End Set
    End Property

End Class

Public Class UpgradeSettingSourceConnections
    Implements System.Collections.IEnumerable

    Private m_objConnections As ArrayList
    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        ' Replacing the list leaves enumerators taken before Clear on the old connections.
        m_objConnections = New ArrayList
    End Sub

    Public Sub AddSourceConnection(ByVal objSourceConnection As UpgradeSettingSourceConnection)
        m_objConnections.Add(objSourceConnection)
    End Sub

    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeSettingSourceConnection
        ' An out-of-range position throws from ArrayList; there is no Nothing fallback here.
        Return m_objConnections.Item(Index)
    End Function

    Public Function Count() As Integer
        Return m_objConnections.Count
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objConnections.GetEnumerator
    End Function

End Class
