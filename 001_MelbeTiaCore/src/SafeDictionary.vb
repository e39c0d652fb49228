Imports System.Collections.Generic

''' <summary>
''' The Safe members swallow errors; the inherited Item, Add and Remove still throw as usual.
''' </summary>
Public Class SafeDictionary(Of TKey, TValue)
    Inherits Dictionary(Of TKey, TValue)

    ''' <summary>
    ''' Same as default Item, except ensures no error thrown, and returns Nothing instead
    ''' </summary>
    Public Function SafeItem(ByVal key As TKey) As TValue
        Try
            ' For value types Nothing is the default (0, False), which cannot be told apart from a
            ' stored default. A Nothing key throws and also ends in the Catch.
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
            ' A duplicate key is ignored and the existing value is kept, not overwritten.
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
        ' A missing old key makes Item throw. Execution resumes with varValue still Nothing, so
        ' nothing is moved. Entries whose value is Nothing are never moved either.
        On Error Resume Next
        Dim varValue As TValue

        If Not oldKey.Equals(newKey) Then
            varValue = Me.Item(oldKey)

            If (Not varValue Is Nothing) Then
                '*** Store the value under the new key, then remove the old key if that succeeded
                Err.Clear()
                Me.Add(newKey, varValue)
                If Err.Number = 0 Then Me.Remove(oldKey)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts the SafeDictionary to an Array of the SafeDictionary's values.
    '''  Or easy to loop....
    ''' </summary>
    ''' <returns>An array of values in the dictionary.</returns>
    Public Function ToArray() As TValue()
        ' An empty dictionary gives an upper bound of -1, which is an empty array.
        Dim varHoldValues(Me.Count - 1) As TValue
        For intLoop As Integer = 0 To Me.Count - 1
            ' Values has no indexer, so each access walks the collection. The loop is quadratic in
            ' Count and follows the dictionary's enumeration order.
            varHoldValues(intLoop) = Me.Values(intLoop)
        Next

        Return varHoldValues
    End Function

End Class
