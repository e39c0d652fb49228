''' <summary>
''' Enumerable wrapper over a private list that starts empty.
''' </summary>
Public Class AccountHierarchies
  Implements System.Collections.IEnumerable

  Private m_objList As ArrayList

  'Constructors/destructors
  Public Sub New()
    m_objList = New ArrayList()
  End Sub

  'Gets the default account hierarchy (There can be only one).
  Public Function [Default]() As AccountHierarchy
    ' Always returns Nothing, so callers must handle Nothing.
    Return Nothing
  End Function

  'Interface Implementation
  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    ' Hands out the list's own enumerator, so changing the list mid-loop throws.
    Return m_objList.GetEnumerator
  End Function
End Class
