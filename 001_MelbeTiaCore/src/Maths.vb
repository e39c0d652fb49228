Option Compare Text

Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices

''' <summary>
''' This module contains a set of math related functions
''' </summary>
Public NotInheritable Class Maths
    ''' <summary>
    ''' No instances can be created; only the shared members are used.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Returns the bigger value - Datetime variant
    ''' </summary>
    ''' <param name="varValue1">[in] Value 1</param>
    ''' <param name="varValue2">[in] Value 2</param>
    ''' <returns>Max value - Value1 or Value2 - whichever is greater.</returns>
    Public Overloads Shared Function Max(ByVal varValue1 As Date, ByVal varValue2 As Date) As Date
        ' On a tie, every overload returns varValue2.
        On Error Resume Next
        If varValue1 > varValue2 Then
            Max = varValue1
        Else
            Max = varValue2
        End If
    End Function
    Public Overloads Shared Function Max(ByVal varValue1 As String, ByVal varValue2 As String) As String
        ' Option Compare Text makes this comparison case-insensitive, so Max("abc", "ABC") returns
        ' "ABC", the second argument.
        On Error Resume Next
        If varValue1 > varValue2 Then
            Max = varValue1
        Else
            Max = varValue2
        End If
    End Function

    ''' <summary>
    ''' Returns the bigger value - int variant
    ''' </summary>
    ''' <param name="varValue1">[in] Value 1</param>
    ''' <param name="varValue2">[in] Value 2</param>
    ''' <returns>Max value - Value1 or Value2 - whichever is greater.</returns>
    Public Overloads Shared Function Max(ByVal varValue1 As Integer, ByVal varValue2 As Integer) As Integer
        On Error Resume Next
        If varValue1 > varValue2 Then
            Max = varValue1
        Else
            Max = varValue2
        End If
    End Function

    ''' <summary>
    ''' Returns the bigger value - object variant
    ''' </summary>
    ''' <param name="varValue1">[in] Value 1</param>
    ''' <param name="varValue2">[in] Value 2</param>
    ''' <returns>Max value - Value1 or Value2 - whichever is greater.</returns>
    Public Overloads Shared Function Max(ByVal varValue1 As Object, ByVal varValue2 As Object) As Object
        ' The comparison is late-bound, and Nothing compares as the other value's default. For
        ' example, Max(Nothing, 5) gives 5. Two strings follow Option Compare Text. On Error
        ' Resume Next keeps errors in the comparison from reaching the caller.
        On Error Resume Next
        If varValue1 > varValue2 Then
            Max = varValue1
        Else
            Max = varValue2
        End If
    End Function

    ''' <summary>
    ''' Returns the smaller value - object variant
    ''' </summary>
    ''' <param name="varValue1">[in] Value 1</param>
    ''' <param name="varValue2">[in] Value 2</param>
    ''' <returns>Min value - Value1 or Value2 - whichever is smaller</returns>
    Public Overloads Shared Function Min(ByVal varValue1 As Object, ByVal varValue2 As Object) As Object
        ' Same late-bound rules as Max, so Min(Nothing, 5) gives Nothing.
        On Error Resume Next
        If varValue1 < varValue2 Then
            Min = varValue1
        Else
            Min = varValue2
        End If
    End Function

    ''' <summary>
    ''' Returns the smaller value - Datetime variant
    ''' </summary>
    ''' <param name="varValue1">[in] Value 1</param>
    ''' <param name="varValue2">[in] Value 2</param>
    ''' <returns>Min value - Value1 or Value2 - whichever is smaller</returns>
    Public Overloads Shared Function Min(ByVal varValue1 As Date, ByVal varValue2 As Date) As Date
        On Error Resume Next
        If varValue1 < varValue2 Then
            Min = varValue1
        Else
            Min = varValue2
        End If
    End Function

    ''' <summary>
    ''' Returns the smaller value - integer variant
    ''' </summary>
    ''' <param name="varValue1">[in] Value 1</param>
    ''' <param name="varValue2">[in] Value 2</param>
    ''' <returns>Min value - Value1 or Value2 - whichever is smaller</returns>
    Public Overloads Shared Function Min(ByVal varValue1 As Integer, ByVal varValue2 As Integer) As Integer
        On Error Resume Next
        If varValue1 < varValue2 Then
            Min = varValue1
        Else
            Min = varValue2
        End If
    End Function

End Class
