' Keeps a file's detected worksheets in two maps that share the same objects. The sorted list is
' keyed by lowercased SortedName and serves index access and enumeration in worksheet-position
' order. The dictionary is keyed by lowercased WorksheetName and serves name lookup and Count. Add
' and Clear update both maps, so they hold the same worksheets.
Imports MelbeTia.Core

Public Class MenuDetectedWorksheets
    Implements System.Collections.IEnumerable

    Private m_objSortedList As New SafeSortedList(Of String, MenuDetectedWorksheet)
    Private m_objWorksheetsByName As New SafeDictionary(Of String, MenuDetectedWorksheet)

    Public Sub Clear()
        ' Both maps are cleared together so index and name views stay in step.
        m_objWorksheetsByName.Clear()
        m_objSortedList.Clear()
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            ' The count comes from the name dictionary rather than the sorted list.
            Return m_objWorksheetsByName.Count
        End Get
    End Property


    Default Public ReadOnly Property ItemByIndex(ByVal index As Integer) As MenuDetectedWorksheet
        Get
            Return m_objSortedList.SafeItemByIndex(index)
        End Get
    End Property

    Public ReadOnly Property ItemByName(ByVal strName As String) As MenuDetectedWorksheet
        Get
            Return m_objWorksheetsByName.SafeItem(strName.ToLower)
        End Get
    End Property

    Public Sub Add(ByVal objDetectedWorksheet As MenuDetectedWorksheet)
        Try
            ' The sorted list is filled first, then the name dictionary.
            m_objSortedList.SafeAdd(objDetectedWorksheet.SortedName.ToLower, objDetectedWorksheet)
            m_objWorksheetsByName.SafeAdd(objDetectedWorksheet.WorksheetName.ToLower, objDetectedWorksheet)
        Catch ex As Exception
        End Try
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return (m_objSortedList.Values.GetEnumerator)
    End Function
End Class
