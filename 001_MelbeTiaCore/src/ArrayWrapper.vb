Option Compare Text
''' <summary>
''' Option Compare Text at the top of this file makes the sort's string comparisons case-insensitive
''' and culture-aware.
''' </summary>
Public NotInheritable Class ArrayWrapper

#Region " Constructors "

    Private Sub New()
    End Sub

#End Region

#Region " Shared methods "

    ''' <summary>
    ''' Packs byte pairs into Int16 values, with the first byte as the high byte. For odd lengths
    ''' the lone last byte becomes a high byte with a zero low byte, e.g. {1, 2, 3} gives
    ''' {&amp;H0102, &amp;H0300}.
    ''' </summary>
    Public Shared Function ByteArrayToInt16Array(ByRef intInputByteArray() As Byte) As Short()
        Dim intInputCount As Integer = intInputByteArray.GetLength(0)
        Dim intOutputByteArray() As Short
        Dim intInputLowerBound As Integer = 0

        Dim intInputIndex As Integer
        Dim intOutputIndex As Integer
        Dim intOutputCount As Integer
        Dim intInputUpperBound As Integer
        Dim intOutputUpperBound As Integer
        Dim intOutputLowerBound As Integer = 0

        intInputUpperBound = intInputCount - 1

        ' Rounds up, e.g. 5 bytes give 3 values. Empty input gives an empty array.
        intOutputCount = CInt((intInputCount + intInputCount Mod 2) / 2)

        intOutputUpperBound = intOutputCount - 1

        ReDim intOutputByteArray(intOutputUpperBound)

        'Set the index into the output array
        intOutputIndex = intOutputLowerBound

        For intInputIndex = intInputLowerBound To intInputUpperBound
            ' The lower bound is 0, so this tests for an even index, which holds the high byte.
            If intInputIndex Mod 2 = intInputLowerBound Then
                ' Xor &H80 then minus &H80 sign-extends the byte, so high bytes of &H80 and above
                ' yield a negative value instead of overflowing CShort. &HFF followed by &HFE
                ' gives -2.
                intOutputByteArray(intOutputIndex) = CShort(intOutputByteArray(intOutputIndex) Or (((CInt(intInputByteArray(intInputIndex)) Xor &H80) - &H80) * 256))
            Else
                intOutputByteArray(intOutputIndex) = CShort(intOutputByteArray(intOutputIndex) Or intInputByteArray(intInputIndex))

                intOutputIndex += 1
            End If
        Next

        Return intOutputByteArray
    End Function

    ''' <summary>
    ''' The inverse of ByteArrayToInt16Array: each Short becomes its high byte then its low byte,
    ''' which doubles the length.
    ''' </summary>
    Public Shared Function Int16ArrayToByteArray(ByRef intInputIntegerArray() As Short) As Byte()
        Dim intInputCount As Integer
        Dim intOutputCount As Integer
        Dim intOutputByteArray() As Byte
        Dim intInputLowerBound As Integer
        Dim intInputIndex As Integer
        Dim intOutputIndex As Integer
        Dim intInputUpperBound As Integer
        Dim intOutputUpperBound As Integer
        Dim intOutputLowerBound As Integer

        intInputCount = intInputIntegerArray.GetLength(0)

        intOutputCount = intInputCount * 2

        intInputLowerBound = 0
        intInputUpperBound = intInputCount - 1

        intOutputLowerBound = 0
        intOutputUpperBound = intOutputCount - 1

        ReDim intOutputByteArray(intOutputUpperBound)

        For intInputIndex = intInputLowerBound To intInputUpperBound
            intOutputIndex = (((intInputIndex - intInputLowerBound) * 2) + intInputLowerBound)

            ' The mask works in Integer, so a negative Short still gives 0 to 255; -2 gives &HFF
            ' then &HFE. The division is exact because the masked value is a multiple of 256.
            intOutputByteArray(intOutputIndex) = CByte((intInputIntegerArray(intInputIndex) And &HFF00) / 256)
            intOutputByteArray(intOutputIndex + 1) = CByte(intInputIntegerArray(intInputIndex) And &HFF)
        Next

        Return intOutputByteArray
    End Function

    ''' <summary>
    ''' Copies intCount bytes starting at the given positions. A count of 0 or less copies nothing.
    ''' Positions past either end throw IndexOutOfRangeException.
    ''' </summary>
    Public Shared Sub MergeByteArrays(ByRef intSource() As Byte, ByVal intSourceStart As Integer, ByRef intDestination() As Byte, ByVal intDestinationStart As Integer, ByVal intCount As Integer)
        Dim intSourceLowerBound As Integer
        Dim intDestinationLowerBound As Integer
        Dim intIndex As Integer

        intDestinationLowerBound = intDestination.GetLowerBound(0)
        intSourceLowerBound = intSource.GetLowerBound(0)

        For intIndex = 0 To (intCount - 1)
            intDestination(intDestinationStart + intIndex - intDestinationLowerBound) = intSource(intSourceStart + intIndex - intSourceLowerBound)
        Next

    End Sub

    ''' <summary>
    ''' Returns a new zero-based copy of intSourceStart through intSourceEnd inclusive, e.g. 2 to 4
    ''' gives 3 bytes. An end of intSourceStart - 1 gives an empty array.
    ''' </summary>
    Public Shared Function ExtractByteArraySubset(ByRef intSource() As Byte, ByVal intSourceStart As Integer, ByVal intSourceEnd As Integer) As Byte()
        Dim intSourceLowerBound As Integer = intSource.GetLowerBound(0)
        Dim intSourceUpperBound As Integer = intSource.GetUpperBound(0)

        Dim bytDestination() As Byte
        Dim intDestinationLowebound As Integer
        Dim intIndex As Integer
        Dim intDestinationUpperBound As Integer

        'Set the destination lower bound to 0
        intDestinationLowebound = 0

        'Calculate the upper bound given the size of the destination array begins
        'at zero
        intDestinationUpperBound = intDestinationLowebound + (intSourceEnd - intSourceStart)

        'Size
        ReDim bytDestination(intDestinationUpperBound)

        For intIndex = intDestinationLowebound To intDestinationUpperBound
            bytDestination(intIndex) = intSource(intSourceStart + intIndex - intDestinationLowebound)
        Next

        Return bytDestination

    End Function

    ''' <summary>
    ''' Sorts in place in ascending order. The sort is not stable. An empty array has upper bound -1
    ''' and returns at once.
    ''' </summary>
    Public Shared Sub QuicksortStringArray(ByRef varList() As String)

        ' One time-seeded Random is shared by the whole recursion, so pivot choices differ between
        ' runs.
        Dim objRandom As New Random

        InternalQuickSortStringArray(varList, varList.GetLowerBound(0), varList.GetUpperBound(0), objRandom)
    End Sub

    Private Shared Sub InternalQuickSortStringArray(ByRef varList() As String, ByVal intMin As Integer, ByVal intMax As Integer, ByVal objRandom As Random)

        Dim intPivotIndex As Integer
        Dim strPivot As String
        Dim intLow As Integer
        Dim intHigh As Integer

        ' Ranges of zero or one element end the recursion.
        If intMin >= intMax Then Exit Sub

        ' select a random element as the pivot
        intPivotIndex = objRandom.Next(intMin, intMax)

        ' Random.Next excludes its upper bound, so intMax is never chosen as the pivot.
        strPivot = varList(intPivotIndex)

        ' initialize variables
        varList(intPivotIndex) = varList(intMin)
        ' The pivot's slot now holds varList(intMin), which leaves intMin as the first gap to
        ' fill.
        intLow = intMin
        intHigh = intMax

        ' iterate as long as the low index is below the high index
        Do While Not intLow >= intHigh

            ' find an element that is smaller than the pivot
            Do While varList(intHigh) >= strPivot
                ' Elements equal to the pivot stay on the high side.
                intHigh = intHigh - 1
                If intLow >= intHigh Then Exit Do
            Loop

            ' if such an element is found...
            If intLow >= intHigh Then
                ' ...move the pivot to this position
                ' the pivot has now found its final position
                varList(intLow) = strPivot
            Else
                ' otherwise, move the smaller element to the lower part
                'of the array
                varList(intLow) = varList(intHigh)

                ' find an element that is greater than the pivot
                intLow = intLow + 1
                Do While varList(intLow) < strPivot
                    intLow = intLow + 1
                    If intLow >= intHigh Then Exit Do
                Loop
                ' if such an element is found...
                If intLow >= intHigh Then
                    ' ...move the pivot to this position
                    ' the pivot has now found its final position
                    intLow = intHigh
                    ' intLow and intHigh meet here, and this index is the pivot's final position.
                    varList(intHigh) = strPivot
                Else
                    ' otherwise, move the greater element to the upper part
                    ' of the array
                    varList(intHigh) = varList(intLow)
                End If
            End If

        Loop

        ' recursively call this function to sort the sub arrays
        InternalQuickSortStringArray(varList, intMin, intLow - 1, objRandom)
        ' Both recursive calls exclude intLow, which now holds the pivot.
        InternalQuickSortStringArray(varList, intLow + 1, intMax, objRandom)

    End Sub

#End Region

End Class
