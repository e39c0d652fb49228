' Indexes data file records three ways with the same object in each: a version-ordered key, the
' lowercased path and the lowercased UID. Count, the default indexer and enumeration all read the
' version-ordered list.
Option Explicit On
Option Strict On

Public Class GALTAREXDataFileInformations
  Implements IEnumerable

  Private m_objKeys As New Base.SafeSortedList(Of String, GALTAREXDataFileInformation)
  Private m_objItemsByPath As New Base.SafeSortedList(Of String, GALTAREXDataFileInformation)
  Private m_objItemsByID As New Base.SafeDictionary(Of String, GALTAREXDataFileInformation)

  Public Sub New()

  End Sub

  Public Sub Add(objValue As GALTAREXDataFileInformation)
    Dim strKey As String
    Dim strVersion As String
    Dim strPath As String

    strVersion = objValue.Version.ToLower
    strPath = objValue.Path.ToLower
    ' Subtracting from 10000 reverses the sort: if SafeDouble gives 2.5, the key starts "09997.50"
    ' and sorts before version 1's "09999.00". The path suffix keeps equal versions apart.
    strKey = (10000 - SafeDouble(strVersion)).ToString("00000.00") & "|" & objValue.Path

    m_objKeys.SafeAdd(strKey, objValue)
    ' Path and UID keys are lowercased here and in the lookups, so ItemByPath and ItemByUID ignore
    ' case.
    m_objItemsByPath.SafeAdd(strPath, objValue)
    m_objItemsByID.SafeAdd(LCase(objValue.UID), objValue)

  End Sub

  Public Overloads ReadOnly Property Count As Integer
    Get
      Return m_objKeys.Count
    End Get
  End Property

  Public Overloads Default ReadOnly Property ItemByIndex(intIndex As Integer) As GALTAREXDataFileInformation
    Get
      Return m_objKeys.SafeItemByIndex(intIndex)
    End Get
  End Property

  Public Overloads ReadOnly Property ItemByPath(strPath As String) As GALTAREXDataFileInformation
    Get
      Return m_objItemsByPath.SafeItem(strPath.ToLower)
    End Get
  End Property

  Public Overloads ReadOnly Property ItemByUID(strUID As String) As GALTAREXDataFileInformation
    Get
      Return m_objItemsByID.SafeItem(strUID.ToLower)
    End Get
  End Property

  Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
    ' Yields items in key order, so the highest version comes first.
    Return m_objKeys.Values.GetEnumerator()
  End Function


End Class
