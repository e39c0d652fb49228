Imports System.Collections.Generic

''' <summary>
''' Values stay sorted by key, so the index methods and ToArray follow key order. The Safe members
''' swallow errors; the inherited ones still throw.
''' </summary>
Public Class SafeSortedList(Of TKey, TValue)
    Inherits SortedList(Of TKey, TValue)

    ''' <summary>
    ''' Same as default Item, except ensures no error is thrown, and returns Nothing instead
    ''' </summary>
    Public Function SafeItemByIndex(ByVal intIndex As Integer) As TValue
        Try
            ' An index outside 0 to Count - 1 returns Nothing instead of throwing.
            If intIndex >= 0 AndAlso intIndex < Me.Count Then
                Return Me.Values(intIndex)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same as default Item, except ensures no error is thrown, and returns Nothing instead
    ''' </summary>
    Public Function SafeItem(ByVal key As TKey) As TValue
        Try
            If Me.ContainsKey(key) Then
                Return Me.Item(key)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same as default Add, except checks for pre-existing key and handles gracefully.
    ''' </summary>
    Public Sub SafeAdd(ByVal key As TKey, ByVal value As TValue)
        Try
            ' A duplicate key is ignored and the existing value is kept.
            If (Not Me.ContainsKey(key)) Then
                Me.Add(key, value)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as default Remove, except checks for non-existing key and handles gracefully.
    ''' </summary>
    Public Sub SafeRemove(ByVal key As TKey)
        Try
            If Me.ContainsKey(key) Then
                Me.Remove(key)
            End If
        Catch ex As Exception

        End Try
    End Sub

    '''<summary>
    ''' Replaces a dictionary key
    ''' </summary>
    ''' <param name="oldKey">The key to be replaced</param>
    ''' <param name="newKey">The key to which it is replaced</param>
    Public Sub ReplaceKey(ByVal oldKey As TKey, ByVal newKey As TKey)
        ' A missing old key makes Item throw and leaves the list unchanged. A value of Nothing is
        ' never moved.
        On Error Resume Next
        Dim varValue As TValue

        If Not oldKey.Equals(newKey) Then
            varValue = Me.Item(oldKey)

            If (Not varValue Is Nothing) AndAlso (Not Me.ContainsKey(newKey)) Then
                '*** Remove the old key and store the value under the new key
                Me.Remove(oldKey)
                Me.Add(newKey, varValue)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a key that is unique for this dictionary for the given key
    ''' </summary>
    ''' <param name="varSourceKey">The source object that should be used as the unique key's identifier</param>
    ''' <returns>A unique key that matches the parameter for this dictionary</returns>
    ''' <example>If "4" is the given object and that dictionary already has the key "4", this function will return "4 1" or if that method "exists" in the dictionary, "4 2", etc., until it returns an object that does not exist in the dictionary.</example>
    Public Function MakeUniqueKey(ByVal varSourceKey As String) As String
        Dim intLoop As Integer = 0
        Dim varKey As String = varSourceKey

        ' Works only when TKey is String; for other key types DirectCast throws an
        ' InvalidCastException out of this method.
        While Me.ContainsKey(DirectCast(CObj(varKey), TKey))
            intLoop += 1
            ' Suffixes always build on varSourceKey: with "4" and "4 1" present the result is "4
            ' 2", never "4 1 1".
            varKey = varSourceKey & " " & intLoop
        End While

        Return varKey
    End Function

    ''' <summary>
    ''' Converts the SafeSortedList to an Array of the SortedList's values.
    '''  Or easy to loop....
    ''' </summary>
    ''' <returns>An array of values in the list.</returns>
    Public Function ToArray() As TValue()
        Dim varHoldValues(Me.Count - 1) As TValue
        For intLoop As Integer = 0 To Me.Count - 1
            ' Values is an indexed list here, so each access is direct.
            varHoldValues(intLoop) = Me.Values(intLoop)
        Next

        Return varHoldValues
    End Function

End Class
