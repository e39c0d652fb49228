' Stores the filename prefixes of one data file type as a set that ignores case. Each prefix is
' kept under its lowercase text as the key, with its original spelling as the value, in a list
' sorted by key. Enumeration returns the original spellings in key order. Copy rebuilds this set
' from another one.
Imports MelbeTia.Core

Partial Public Class DataFileTypePrefixes
    Implements Collections.IEnumerable, ICloneable


    ''' <summary>
    ''' Creating the list in Clear, which the constructor calls, means the list exists before any
    ''' other member uses it.
    ''' </summary>
    Private m_objPrefixes As SafeSortedList(Of String, String)  ' Key = lcase(Prefix), Value = Prefix

    Public Sub New()
        Clear()
    End Sub
    Public Sub Clear()
        m_objPrefixes = New SafeSortedList(Of String, String)
    End Sub

    Public Sub AddPrefix(ByVal strPrefix As String)
        ' Spellings that differ only in case share one key; for example, "ABC" and "abc" are both
        ' stored under "abc".
        m_objPrefixes.SafeAdd(strPrefix.ToLower, strPrefix)
    End Sub
    Public Sub RemovePrefix(ByVal strPrefix As String)
        m_objPrefixes.SafeRemove(strPrefix.ToLower)
    End Sub

    ''' <summary>
    ''' As the default property, prefixes("Abc") answers whether the prefix is present, ignoring
    ''' case, and returns a Boolean rather than the stored text.
    ''' </summary>
    Default Public ReadOnly Property Exists(ByVal strPrefix As String) As Boolean
        Get
            Return m_objPrefixes.ContainsKey(strPrefix.ToLower)
        End Get
    End Property
    Public ReadOnly Property ItemByIndex(ByVal intIndex As Integer) As String
        Get
            Return m_objPrefixes.SafeItemByIndex(intIndex)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_objPrefixes.Count
        End Get
    End Property
    Public Function GetEnumerator() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
        ' Enumerating the values gives the original spellings; for example, "Zed" and "abc" come
        ' back as "abc", "Zed".
        Return m_objPrefixes.Values.GetEnumerator
    End Function
    Public Function ToArray() As Object()
        Return m_objPrefixes.ToArray
    End Function

    Public Overloads Function Clone() As DataFileTypePrefixes
        Return CType(InternalClone(), DataFileTypePrefixes)
    End Function
    Private Overloads Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Dim o As DataFileTypePrefixes = New DataFileTypePrefixes
        o.Copy(Me)
        Return o
    End Function
    Public Sub Copy(ByVal o As DataFileTypePrefixes)
        ' Clearing first makes the result match o exactly instead of merging the two sets.
        Clear()
        Dim strPrefix As String
        With o
            For Each strPrefix In o
                AddPrefix(strPrefix)
            Next
        End With
    End Sub
End Class
