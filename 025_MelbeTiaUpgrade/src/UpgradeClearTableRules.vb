''' <summary>
''' Describes one table-clearing rule (an index, a caption, and a table name or SQL text) and a
''' collection of such rules. The collection keeps the rules in the order they were added, and
''' callers reach them by position or with For Each.
''' </summary>
Public Class UpgradeClearTableRule

    Private m_intIndex As Integer = 0
    Private m_strCaption As String = ""
    Private m_strNameOrSQL As String = ""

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

    Public Property NameOrSQL() As String
        Get
            Return m_strNameOrSQL
        End Get
        Set(ByVal Value As String)
            m_strNameOrSQL = Value
        End Set
    End Property

End Class

Public Class UpgradeClearTableRules
    Implements System.Collections.IEnumerable

    Private m_objClearTables As ArrayList
    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        ' The list is replaced rather than emptied, so an enumerator taken before Clear keeps
        ' walking the old rules.
        m_objClearTables = New ArrayList
    End Sub

    Public Sub AddClearTableRule(ByVal o As UpgradeClearTableRule)
        m_objClearTables.Add(o)
    End Sub

    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeClearTableRule
        ' With On Error Resume Next, an out-of-range index makes the function return Nothing
        ' instead of throwing.
        On Error Resume Next
        Return m_objClearTables.Item(Index)
    End Function

    Public Function Count() As Integer
        On Error Resume Next
        Return m_objClearTables.Count
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objClearTables.GetEnumerator
    End Function

End Class
