' Stores menu items keyed by lowercased MenuItemFullName, so lookup by name ignores case. Index
' access follows the list's order of those keys. Items are never removed one at a time; Clear
' empties the whole list.
Imports MelbeTia.Core

Public Class MenuItems

    Private m_objMenuItems As New SafeSortedList(Of String, MenuItem)

    Public Sub Clear()
        m_objMenuItems.Clear()
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_objMenuItems.Count
        End Get
    End Property

    Default Public ReadOnly Property ItemByIndex(ByVal index As Integer) As MenuItem
        Get
            Return m_objMenuItems.SafeItemByIndex(index)
        End Get
    End Property

    Public ReadOnly Property ItemByName(ByVal strName As String) As MenuItem
        Get
            Return m_objMenuItems.SafeItem(strName.ToLower)
        End Get
    End Property

    Public Sub AddMenuItem(ByVal objMenuItem As MenuItem)
        ' Two items whose full names differ only in case produce the same key.
        m_objMenuItems.SafeAdd(objMenuItem.MenuItemFullName.ToLower, objMenuItem)
    End Sub
End Class
