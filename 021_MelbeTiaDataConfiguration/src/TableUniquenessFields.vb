Imports MelbeTia.Core

''' <summary>
''' Fields are keyed by lowercased FieldName, so names that differ only in case share one key.
''' </summary>
Public Class TableUniquenessFields
    Implements ICloneable
    Implements IEnumerable

#Region "Class inlines"
    Private m_objFieldsByName As SafeSortedList(Of String, TableUniquenessField)
#End Region

#Region "Constructors / destructors"
    ''' <summary>
    ''' Initalizes a new instance of the TableUniquenessFields class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Calling Clear here means m_objFieldsByName is never Nothing after construction.
        Clear()
    End Sub

    ''' <summary>
    ''' Clears the existing object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Replaces the list with a new empty one instead of removing entries one by one.
        m_objFieldsByName = New SafeSortedList(Of String, TableUniquenessField)
    End Sub
#End Region

#Region "Class interaction"
    ''' <summary>
    ''' Adds a TableUniquenessField object to the collection.
    ''' </summary>
    ''' <param name="objField">The TableUniquenessField object to add.</param>
    ''' <remarks></remarks>
    Public Sub AddField(ByVal objField As TableUniquenessField)
        ' The key is taken from FieldName at the time of adding. Changing FieldName later does
        ' not move the key.
        m_objFieldsByName.SafeAdd(objField.FieldName.ToLower, objField)
    End Sub

    ''' <summary>
    ''' Returns the number of TableUniquenessField objects in the collection.
    ''' </summary>
    ''' <returns>The number of TableUniquenessField objects in the collection.</returns>
    ''' <remarks></remarks>
    Public Function FieldCount() As Integer
        Return m_objFieldsByName.Count
    End Function

    ''' <summary>
    ''' Returns a TableUniquenessField object in the collection via its index.
    ''' </summary>
    ''' <param name="intIndex">The index of the TableUniquenessField object to return.</param>
    ''' <returns>The TableUniquenessField object at the specified index.</returns>
    ''' <remarks></remarks>
    Public Function FieldByIndex(ByVal intIndex As Integer) As TableUniquenessField
        Return m_objFieldsByName.SafeItemByIndex(intIndex)
    End Function

    ''' <summary>
    ''' Returns a TableUniquenessField object in the collection via its key.
    ''' </summary>
    ''' <param name="strName">The key of the TableUniquenessField object to return.</param>
    ''' <returns>The TableUniquenessField object with the specified key.</returns>
    ''' <remarks></remarks>
    Public Function FieldByName(ByVal strName As String) As TableUniquenessField
        ' The name is lowercased but not trimmed, so " Code" does not find "code". Passing
        ' Nothing throws.
        Return m_objFieldsByName.SafeItem(strName.ToLower)
    End Function

    ''' <summary>
    ''' Returns a TableUniquenessField object in the collection exists.
    ''' </summary>
    ''' <param name="strName">The key of the TableUniquenessField object to search for.</param>
    ''' <returns>A value indicating whether or not the TableUniquenessField object exists with a specified key.</returns>
    ''' <remarks></remarks>
    Public Function FieldExists(ByVal strName As String) As Boolean
        ' Lowercases the name the same way as AddField, so the check ignores case.
        Return (m_objFieldsByName.ContainsKey(strName.ToLower))
    End Function

    ''' <summary>
    ''' Removes a TableUniquenessField object from this collection.
    ''' </summary>
    ''' <param name="objField">The TableUniquenessField object to remove.</param>
    ''' <remarks></remarks>
    Public Sub RemoveField(ByVal objField As TableUniquenessField)
        ' Removes by the field's current name. If FieldName changed after AddField, this key
        ' no longer matches the stored one.
        m_objFieldsByName.SafeRemove(objField.FieldName.ToLower)
    End Sub

    ''' <summary>
    ''' Renames the key of a TableUniquenessField object in this collection to a new key.
    ''' </summary>
    ''' <param name="objField">The TableUniquenessField object with the key to rename.</param>
    ''' <param name="strOldName">The existing key of the TableUniquenessField object.</param>
    ''' <param name="strNewName">The new key of the TableUniquenessField object.</param>
    ''' <remarks></remarks>
    Public Sub RenameField(ByVal objField As TableUniquenessField, ByVal strOldName As String, ByVal strNewName As String)
        ' Only the key changes here, and objField's own FieldName is left as it was.
        ' RemoveField and Copy derive keys from FieldName, so both should agree with
        ' strNewName.
        m_objFieldsByName.ReplaceKey(strOldName.ToLower, strNewName.ToLower)
    End Sub

#End Region

#Region "ICloneable"
    ''' <summary>
    ''' Create a duplicate.
    ''' </summary>
    ''' <returns>A copy of this object.</returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As TableUniquenessFields
        Dim objClone As New TableUniquenessFields
        objClone.Copy(Me)
        Return objClone
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Copies the specified object into this object.
    ''' </summary>
    ''' <param name="o">The object to copy from.</param>
    ''' <remarks></remarks>
    Public Sub Copy(ByVal o As TableUniquenessFields)
        ' Clearing first makes Copy replace the contents rather than merge into them.
        Clear()
        Dim objField As TableUniquenessField
        ' Each clone is re-keyed from its own FieldName. A key renamed by RenameField without
        ' updating FieldName therefore reverts here.
        For Each objField In o
            AddField(objField.Clone)
        Next
    End Sub
#End Region

#Region "IEnumerable"
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
        ' Enumerates the stored field objects, not their keys.
        Return m_objFieldsByName.Values.GetEnumerator()
    End Function
#End Region

End Class
