''' <summary>
''' Collects detected files keyed by lowercased file name, which makes lookups by name ignore case.
''' Index access follows the list's order of those lowercased keys. For Each yields the
''' MenuDetectedFile objects themselves. Add and Remove both derive the key from FileName, so the
''' name must not change while the file is in the collection.
''' </summary>
Public Class MenuDetectedFiles
    Implements System.Collections.IEnumerable

    Private m_objFiles As New Core.SafeSortedList(Of String, MenuDetectedFile)


    Public ReadOnly Property Count() As Integer
        Get
            Return m_objFiles.Count
        End Get
    End Property

    Default Public ReadOnly Property ItemByIndex(ByVal index As Integer) As MenuDetectedFile
        Get
            Return m_objFiles.SafeItemByIndex(index)
        End Get
    End Property

    Public ReadOnly Property ItemByName(ByVal strName As String) As MenuDetectedFile
        Get
            ' Lowercasing makes "Book.xls" and "book.xls" find the same entry; a Nothing name
            ' throws before the lookup.
            Return m_objFiles.SafeItem(strName.ToLower)
        End Get
    End Property

    Public Sub Clear()
        m_objFiles.Clear()
    End Sub

    Public Sub Add(ByVal objDetectedFile As MenuDetectedFile)
        m_objFiles.SafeAdd(objDetectedFile.FileName.ToLower, objDetectedFile)
    End Sub

    Public Sub Remove(ByVal objDetectedFile As MenuDetectedFile)
        m_objFiles.SafeRemove(objDetectedFile.FileName.ToLower())
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' This enumerates the values, not key/value pairs.
        Return (m_objFiles.Values.GetEnumerator)
    End Function
End Class
