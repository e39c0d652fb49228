''' --------------------------------------------------------------------------------
''' <summary>
''' This class holds information about when each table in a data file was last read
''' into cache for a specific file
''' </summary>
''' <remarks></remarks>
''' --------------------------------------------------------------------------------
Public Class DataFileGetDataTables
    Implements IEnumerable

    Private m_objItems As Dictionary(Of Integer, DataFileGetDataTable)

    Public Sub New()
        MyBase.New()
        Clear()
    End Sub

    Public Sub Clear()
        m_objItems = New Dictionary(Of Integer, DataFileGetDataTable)
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Create or return an item from the collection of items
    ''' </summary>
    ''' <param name="objTable"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Default Public ReadOnly Property ItemByTable(ByVal objTable As Data.Configuration.Table) As DataFileGetDataTable
        Get
            ' Reading this indexer adds an empty entry for an unknown table, so a lookup alone
            ' grows the collection and the new entry shows up in enumeration. Entries are
            ' keyed by TableID, so a different Table object with the same TableID gets the
            ' stored entry with its first Table.
            Dim objItem As DataFileGetDataTable = Nothing

            If m_objItems.ContainsKey(objTable.TableID) = True Then
                objItem = m_objItems(objTable.TableID)
            Else
                objItem = New DataFileGetDataTable(objTable)
                AddItem(objItem)
            End If

            Return objItem
        End Get
    End Property

    ''' <summary>
    ''' An item whose TableID is already present is dropped without error, and the first one
    ''' stays.
    ''' </summary>
    Private Sub AddItem(ByVal objItem As DataFileGetDataTable)
        If Not (m_objItems.ContainsKey(objItem.Table.TableID)) Then
            m_objItems.Add(objItem.Table.TableID, objItem)
        End If
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' Items come back in dictionary order, which is not guaranteed to be insertion order.
        Return m_objItems.Values.GetEnumerator
    End Function

    ''' <summary>
    ''' Each source entry is cloned, so later changes to the source's dates and years do not
    ''' reach this collection.
    ''' </summary>
    Public Sub Copy(ByVal objSource As DataFileGetDataTables)
        Clear()

        Dim objSourceItem As DataFileGetDataTable

        For Each objSourceItem In objSource
            AddItem(objSourceItem.Clone)
        Next
    End Sub

End Class
