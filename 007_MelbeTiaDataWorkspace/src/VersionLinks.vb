' Keeps VersionLink objects in a sorted list keyed by each link's Version ID, so each ID holds at
' most one link. Add, lookup and remove calls swallow exceptions: a duplicate ID is ignored, and a
' missing ID or an out-of-range index returns Nothing. The cash flow lookups walk the links in
' ascending ID order and take the first whose adjustment type matches. Enumeration yields the
' VersionLink values, and Copy uses it to fill another collection.
Imports System.Collections
Imports System.Collections.Generic
Public Class VersionLinks
    Implements ICloneable
    Implements IEnumerable

    Public Const VERSION_CASH_FLOW_ADJUSTMENT_TYPE_SOURCE As String = "Cash Flow Source"
    Public Const VERSION_CASH_FLOW_ADJUSTMENT_TYPE_AGEING As String = "Cash Flow Ageing"

    Private m_objLinkedVersions As SortedList(Of Integer, VersionLink)

    Sub New()
        ' The list must exist before any other member runs, because each one uses it without a
        ' null check.
        ClearLinkedVersions()
    End Sub

    Public Sub ClearLinkedVersions()
        ' Replaces the list with a new empty one rather than clearing the current one.
        m_objLinkedVersions = New SortedList(Of Integer, VersionLink)
    End Sub

    Public Sub AddLinkedVersion(ByVal objVersionLink As VersionLink)
        Try
            ' Add throws on a duplicate key, and the catch drops that exception, so the first link
            ' added for an ID is kept. A link that is Nothing, or has no Version, throws and is
            ' ignored in the same way.
            m_objLinkedVersions.Add(objVersionLink.Version.VersionID, objVersionLink)

        Catch ex As Exception
        End Try
    End Sub

    Public Function LinkedVersionByID(ByVal intID As Integer) As VersionLink
        Dim version As VersionLink = Nothing
        Try
            ' Item throws for an absent key, and the catch turns that into Nothing.
            version = m_objLinkedVersions.Item(intID)
            Return version
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function LinkedVersionByIndex(ByVal index As Integer) As VersionLink
        Dim version As VersionLink = Nothing
        Try
            ' The index counts positions in ascending ID order. For example, if IDs 5 and then 2
            ' are added, index 0 returns the link for ID 2.
            version = m_objLinkedVersions.Values.Item(index)
            Return version
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function LinkedVersionExists(ByVal intID As Integer) As Boolean
        Return LinkedVersionByID(intID) IsNot Nothing
    End Function

    Public Function LinkedVersionsCount() As Integer
        Dim lngCount As Integer

        lngCount = m_objLinkedVersions.Count

        Return lngCount
    End Function

    Public Sub RemoveLinkedVersionByID(ByVal intID As Integer)
        Try
            m_objLinkedVersions.Remove(intID)

        Catch ex As Exception
        End Try
    End Sub

    Public Function GetLinkedCashFlowSourceVersion() As Version
        Return InternalGetLinkedVersionType(VERSION_CASH_FLOW_ADJUSTMENT_TYPE_SOURCE)
    End Function

    Public Function GetLinkedCashFlowAgeingVersion() As Version
        Return InternalGetLinkedVersionType(VERSION_CASH_FLOW_ADJUSTMENT_TYPE_AGEING)
    End Function

    Private Function InternalGetLinkedVersionType(ByVal strType As String) As Version

        Dim objVersionLink As VersionLink = Nothing
        Dim objVersion As Version = Nothing

        ' Returns the Version of the first match in ID order, or Nothing when no link matches.
        For Each objVersionLink In m_objLinkedVersions.Values
            If String.Compare(objVersionLink.AdjustmentType, strType, True) = 0 Then
                objVersion = objVersionLink.Version
                Exit For
            End If
        Next

        Return objVersion

    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_objLinkedVersions.Values.GetEnumerator
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Function Clone() As VersionLinks
        Dim objVersionLinks As VersionLinks = New VersionLinks()
        ' Copy adds the same VersionLink instances, so the two collections share link objects.
        objVersionLinks.Copy(Me)
        Return objVersionLinks
    End Function

    ''' <summary>
    ''' Merges into the current contents without clearing them first. Any IDs already present keep
    ''' their existing links.
    ''' </summary>
    Sub Copy([objVersionLinks] As VersionLinks)
        For Each currentLink In objVersionLinks
            Dim objVersionLink As VersionLink = DirectCast(currentLink, VersionLink)
            AddLinkedVersion(objVersionLink)
        Next

    End Sub
End Class
