''' <summary>
''' Holds source tables, each given as a table name or SQL text together with an index. The list
''' keeps them in the order added, reachable by position or with For Each.
''' </summary>
Public Class UpgradeSettingSourceTable
    Private m_intIndex As Integer = 0
    Private m_strNameOrSQL As String = ""

    Public Property Index() As Integer
        Get
            Return m_intIndex
        End Get
        Set(ByVal Value As Integer)
            m_intIndex = Value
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

Public Class UpgradeSettingSourceTables
    Implements System.Collections.IEnumerable

    Private m_objTableNames As ArrayList
    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        ' Replacing the list leaves enumerators taken before Clear on the old tables.
        m_objTableNames = New ArrayList
    End Sub

    Public Sub AddTableName(ByVal value As UpgradeSettingSourceTable)
        m_objTableNames.Add(value)
    End Sub

    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeSettingSourceTable
        On Error Resume Next
        ' An out-of-range position returns Nothing because of On Error Resume Next.
        Return m_objTableNames.Item(Index)
    End Function

    Public Function Count() As Integer
        On Error Resume Next
        ' Any error here would make Count return 0.
        Return m_objTableNames.Count
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objTableNames.GetEnumerator()
    End Function

End Class
