' Holds SystemDataWarehouse objects in a list keyed by SystemDataWarehouseID, so one ID maps to
' one stored entry. Lookups go by ID through the default property or by position through
' ItemByIndex. All additions, single or batched, pass through AddSystemDataWarehouse. Clone builds
' a new instance and fills it through Copy. Copy rebuilds from another collection, while Merge
' adds to what is already held. Either one empties this collection when an exception occurs.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports MelbeTia.Core.ADO
Imports MelbeTia.Core

Public Class LinkedSystemDataWarehouses
    Implements IEnumerable

    ''' <summary>
    ''' The key is the warehouse's SystemDataWarehouseID read when it is added, and the value is the
    ''' warehouse object itself.
    ''' </summary>
    Private m_objSystemDataWarehousesByID As SafeSortedList(Of Integer, SystemDataWarehouse)

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        m_objSystemDataWarehousesByID = _
            New SafeSortedList(Of Integer, SystemDataWarehouse)
    End Sub

    Default Public ReadOnly Property ItemByID(ByVal ID As Integer) As SystemDataWarehouse
        Get
            Return m_objSystemDataWarehousesByID.SafeItem(ID)
        End Get
    End Property

    ''' <summary>
    ''' Index is a position in the inner list's own order, not an ID, so it suits loops from 0 to
    ''' Count - 1.
    ''' </summary>
    Public ReadOnly Property ItemByIndex(ByVal Index As Integer) As SystemDataWarehouse
        Get
            Return m_objSystemDataWarehousesByID.SafeItemByIndex(Index)
        End Get
    End Property

    ''' <summary>
    ''' Only the ID is compared, so a separate object with an equal SystemDataWarehouseID is
    ''' reported as existing.
    ''' </summary>
    Public ReadOnly Property Exists(ByVal objSystemDataWarehouse As SystemDataWarehouse) As Boolean
        Get
            Return m_objSystemDataWarehousesByID.ContainsKey(objSystemDataWarehouse.SystemDataWarehouseID)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_objSystemDataWarehousesByID.Count
        End Get
    End Property

    Public Sub AddSystemDataWarehouse(ByVal objSystemDataWarehouse As SystemDataWarehouse)
        m_objSystemDataWarehousesByID.SafeAdd(objSystemDataWarehouse.SystemDataWarehouseID, objSystemDataWarehouse)
    End Sub

    ''' <summary>
    ''' Errors inside the loop are suppressed by On Error Resume Next and never reach the caller.
    ''' </summary>
    Public Sub AddSystemDataWarehouses(ByVal objSystemDataWarehouses() As SystemDataWarehouse)
        On Error Resume Next

        Dim objSystemDataWarehouse As SystemDataWarehouse

        For Each objSystemDataWarehouse In objSystemDataWarehouses
            AddSystemDataWarehouse(objSystemDataWarehouse)
        Next objSystemDataWarehouse

    End Sub

    ''' <summary>
    ''' The Object overload lets the result of ToArray be fed back in; the For Each converts each
    ''' element, and conversion failures are suppressed like any other error.
    ''' </summary>
    Public Sub AddSystemDataWarehouses(ByVal objSystemDataWarehouses() As Object)
        On Error Resume Next

        Dim objSystemDataWarehouse As SystemDataWarehouse

        For Each objSystemDataWarehouse In objSystemDataWarehouses
            AddSystemDataWarehouse(objSystemDataWarehouse)
        Next objSystemDataWarehouse

    End Sub

    Public Sub RemoveSystemDataWarehouse(ByVal objSystemDataWarehouse As SystemDataWarehouse)
        m_objSystemDataWarehousesByID.SafeRemove(objSystemDataWarehouse.SystemDataWarehouseID)
    End Sub

    ''' <summary>
    ''' Because the clone is filled through Copy, it follows the same rule and comes back empty if
    ''' copying throws.
    ''' </summary>
    Public Function Clone() As LinkedSystemDataWarehouses
        Dim objClone As LinkedSystemDataWarehouses
        objClone = New LinkedSystemDataWarehouses
        objClone.Copy(Me)
        Clone = objClone
    End Function

    Public Sub Copy(ByVal o As LinkedSystemDataWarehouses)

        Dim objSystemDataWarehouse As SystemDataWarehouse

        Try

            Clear()
            For Each objSystemDataWarehouse In o
                AddSystemDataWarehouse(objSystemDataWarehouse)
            Next objSystemDataWarehouse

        Catch objException As Exception

            Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Items already present stay in place, but an exception during the loop clears the whole
    ''' collection, including those earlier items.
    ''' </summary>
    Public Sub Merge(ByVal o As LinkedSystemDataWarehouses)

        Dim objSystemDataWarehouse As SystemDataWarehouse

        Try

            For Each objSystemDataWarehouse In o
                AddSystemDataWarehouse(objSystemDataWarehouse)
            Next objSystemDataWarehouse

        Catch objException As Exception

            Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Yields the stored warehouse objects rather than key-value pairs, which lets Copy and Merge
    ''' loop over another instance with a SystemDataWarehouse control variable.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objSystemDataWarehousesByID.Values.GetEnumerator
    End Function 'GetEnumerator

    Public Function ToArray() As Object()
        Return m_objSystemDataWarehousesByID.ToArray
    End Function
End Class 'LinkedSystemDataWarehouses
