''' <summary>
''' Wraps a private ArrayList, created empty in the constructor, and exposes it to callers only
''' through For Each enumeration via IEnumerable.
''' </summary>
Public Class CompanySets
  Implements System.Collections.IEnumerable

  Private m_objList As ArrayList

  'Constructors/destructors
  Public Sub New()
    m_objList = New ArrayList()
  End Sub

  'Interface Implementation
  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    Return m_objList.GetEnumerator
  End Function
End Class
