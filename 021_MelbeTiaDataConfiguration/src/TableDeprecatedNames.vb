' A collection of TableDeprecatedName objects, keyed by each name in lowercase and enumerated in
' that key order. Exists and ItemByName lowercase their argument, so lookups ignore case. Copy and
' Clone build a deep copy by cloning every item into a cleared list.
Imports MelbeTia.Core

Public Class TableDeprecatedNames
  Implements ICloneable, IEnumerable

  ''' <summary>
  ''' Keys are the lowercased names taken at the time of adding.
  ''' </summary>
  Private m_objDeprecatedNames As SafeSortedList(Of String, TableDeprecatedName)

  Public Sub New()

    Clear()

  End Sub

  Public Sub Clear()

    m_objDeprecatedNames = New SafeSortedList(Of String, TableDeprecatedName)

  End Sub

  Public Sub AddDeprecatedName(ByVal objDeprecatedName As TableDeprecatedName)

    ' The key is fixed when the item is added. If the name changes later, Rename must be called
    ' with the old and new names, or RemoveDeprecatedName will look under the wrong key.
    m_objDeprecatedNames.SafeAdd(objDeprecatedName.DeprecatedName.ToLower, objDeprecatedName)

  End Sub

  Public Function Count() As Integer

    Count = m_objDeprecatedNames.Count

  End Function

  Public Function ItemByIndex(ByVal intIndex As Integer) As TableDeprecatedName

    Return m_objDeprecatedNames.SafeItemByIndex(intIndex)

  End Function

  Private Function ItemByName(ByVal strDeprecatedName As String) As TableDeprecatedName

    Return m_objDeprecatedNames.SafeItem(strDeprecatedName.ToLower)

  End Function

  Public Function Exists(ByVal strDeprecatedName As String) As Boolean

    Return m_objDeprecatedNames.ContainsKey(strDeprecatedName.ToLower)

  End Function

  ''' <summary>
  ''' Looks up the key from the item's current name, so it must match the key the item was added
  ''' under.
  ''' </summary>
  Public Sub RemoveDeprecatedName(ByVal objDeprecatedName As TableDeprecatedName)

    m_objDeprecatedNames.SafeRemove(objDeprecatedName.DeprecatedName.ToLower)

  End Sub

  ''' <summary>
  ''' Moves only the key; the item's DeprecatedName must be set separately.
  ''' </summary>
  Public Sub Rename(ByVal objDeprecatedName As TableDeprecatedName, ByVal strOldName As String, ByVal strNewName As String)

    m_objDeprecatedNames.ReplaceKey(LCase(strOldName), LCase(strNewName))

  End Sub

#Region " ICloneable "

  Public Function Clone() As TableDeprecatedNames

    Return CType(Me.InternalClone(), TableDeprecatedNames)

  End Function

  Private Function InternalClone() As Object _
    Implements ICloneable.Clone

    Dim c As New TableDeprecatedNames

    c.Copy(Me)

    Return c

  End Function

  Public Sub Copy(ByVal o As TableDeprecatedNames)

    Dim Name As TableDeprecatedName

    ' Existing entries are dropped first, so Copy replaces the contents rather than merging them.
    Clear()

    For Each Name In o
      ' Each item is cloned, so editing a copy's names does not affect the source. The key is
      ' recomputed from the clone's trimmed name.
      AddDeprecatedName(Name.Clone())
    Next


  End Sub

#End Region

#Region " IEnumerable "

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

    ' Values come in lowercase key order, so enumeration is alphabetical regardless of case.
    Return m_objDeprecatedNames.Values.GetEnumerator()

  End Function

#End Region

End Class
