' Keeps DataFileType objects keyed by their DataFileTypeID, so the collection holds at most one
' entry per ID, readable by ID or by position. Every add goes through AddDataFileType: the two
' array overloads, Copy and Merge all call it. Clear swaps in a new inner list instead of emptying
' the old one, and the constructor calls it so the list is never Nothing. Copy and Merge share one
' failure rule: any exception clears the whole collection.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports MelbeTia.Core.ADO
Imports MelbeTia.Core

Public Class LinkedDataFileTypes
    Implements IEnumerable

    Private m_objDataFileTypesByID As SafeSortedList(Of Integer, DataFileType)

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        m_objDataFileTypesByID = _
            New SafeSortedList(Of Integer, DataFileType)
    End Sub

    Default Public ReadOnly Property ItemByID(ByVal ID As Integer) As DataFileType
        Get
            Return m_objDataFileTypesByID.SafeItem(ID)
        End Get
    End Property

    Public ReadOnly Property ItemByIndex(ByVal Index As Integer) As DataFileType
        Get
            Return m_objDataFileTypesByID.SafeItemByIndex(Index)
        End Get
    End Property

    ''' <summary>
    ''' Matches on the ID only, so a different object that carries the same DataFileTypeID also
    ''' counts as present.
    ''' </summary>
    Public ReadOnly Property Exists(ByVal objDataFileType As DataFileType) As Boolean
        Get
            Return m_objDataFileTypesByID.ContainsKey(objDataFileType.DataFileTypeID)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_objDataFileTypesByID.Count
        End Get
    End Property

    Public Sub AddDataFileType(ByVal objDataFileType As DataFileType)
        m_objDataFileTypesByID.SafeAdd(objDataFileType.DataFileTypeID, objDataFileType)
    End Sub  'AddDataFileType

    ''' <summary>
    ''' On Error Resume Next swallows any error raised while adding, so this overload never throws
    ''' to its caller.
    ''' </summary>
    Public Sub AddDataFileTypes(ByVal objDataFileTypes() As DataFileType)
        On Error Resume Next

        Dim objDataFileType As DataFileType

        For Each objDataFileType In objDataFileTypes
            AddDataFileType(objDataFileType)
        Next objDataFileType

    End Sub

    ''' <summary>
    ''' Takes an Object array, such as the one ToArray returns, and the For Each converts each
    ''' element to DataFileType; any failure, including a failed conversion, is swallowed as in the
    ''' typed overload.
    ''' </summary>
    Public Sub AddDataFileTypes(ByVal objDataFileTypes() As Object)
        On Error Resume Next

        Dim objDataFileType As DataFileType

        For Each objDataFileType In objDataFileTypes
            AddDataFileType(objDataFileType)
        Next objDataFileType

    End Sub

    Public Sub RemoveDataFileType(ByVal objDataFileType As DataFileType)
        m_objDataFileTypesByID.SafeRemove(objDataFileType.DataFileTypeID)
    End Sub

    Public Function Clone() As LinkedDataFileTypes
        Dim objClone As LinkedDataFileTypes
        objClone = New LinkedDataFileTypes
        objClone.Copy(Me)
        Clone = objClone
    End Function

    ''' <summary>
    ''' Clears first and then re-adds every item the source enumerates; if anything throws, the
    ''' second Clear leaves this collection empty rather than partly filled.
    ''' </summary>
    Public Sub Copy(ByVal o As LinkedDataFileTypes)

        Dim objDataFileType As DataFileType

        Try

            Clear()
            For Each objDataFileType In o
                AddDataFileType(objDataFileType)
            Next objDataFileType

        Catch objException As Exception

            Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Unlike Copy, this keeps the existing items, but a failure part way through clears
    ''' everything, including items held before the call.
    ''' </summary>
    Public Sub Merge(ByVal o As LinkedDataFileTypes)

        Dim objDataFileType As DataFileType

        Try

            For Each objDataFileType In o
                AddDataFileType(objDataFileType)
            Next objDataFileType

        Catch objException As Exception

            Clear()

        End Try

    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objDataFileTypesByID.Values.GetEnumerator
    End Function

    Public Function ToArray() As Object()
        Return m_objDataFileTypesByID.ToArray
    End Function
End Class 'LinkedDataFileTypes
