' Keeps Installation objects in a SortedList keyed by path, so the index property and For Each
' both walk the installations in path order.
Option Strict On
Option Explicit On

Public Class Installations
    Implements IEnumerable

    Private m_objSortedList As SortedList
    Public Sub New()
        m_objSortedList = New SortedList
    End Sub
    Public Sub AddInstallation(ByVal objInstallation As Installation)
        ' Adding a second installation with the same path makes SortedList.Add throw.
        m_objSortedList.Add(objInstallation.Path, objInstallation)
    End Sub
    Public ReadOnly Property Count As Integer
        Get
            Return m_objSortedList.Count
        End Get
    End Property
    Default Public ReadOnly Property ItemByIndex(ByVal intIndex As Integer) As Installation
        Get
            Return CType(m_objSortedList.Values(intIndex), Installation)
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objSortedList.GetValueList.GetEnumerator
    End Function
End Class
