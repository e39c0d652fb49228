''' <summary>
''' Holds Xero data file entries in two collections that Add fills together: one sorted by Name and
''' one keyed by TenantID. Count, indexed access and enumeration all read the name-sorted list, so
''' index positions follow that list's key order. ItemByName and ItemByID lowercase the requested
''' key before the lookup, while Add passes Name and TenantID exactly as given.
''' </summary>
Public Class XeroDataFileInformations
  Implements IEnumerable

  Private m_objItemsByName As New SafeSortedList(Of String, XeroDataFileInformation)
  Private m_objItemsByID As New SafeDictionary(Of String, XeroDataFileInformation)

  Public Sub Add(objValue As XeroDataFileInformation)

    m_objItemsByName.SafeAdd(objValue.Name, objValue)
    m_objItemsByID.SafeAdd(objValue.TenantID, objValue)

  End Sub

  Public ReadOnly Property Count As Integer
    Get
      Return m_objItemsByName.Count
    End Get
  End Property

  Default Public ReadOnly Property ItemByIndex(intIndex As Integer) As XeroDataFileInformation
    Get
      Return m_objItemsByName.SafeItemByIndex(intIndex)
    End Get
  End Property

  Public ReadOnly Property ItemByName(strName As String) As XeroDataFileInformation
    Get
      Return m_objItemsByName.SafeItem(strName.ToLower)
    End Get
  End Property

  Public ReadOnly Property ItemByID(strID As String) As XeroDataFileInformation
    Get
      Return m_objItemsByID.SafeItem(strID.ToLower)
    End Get
  End Property

  Public Function GetEnumerator() As IEnumerator _
    Implements IEnumerable.GetEnumerator

    Return m_objItemsByName.Values.GetEnumerator

  End Function

End Class
