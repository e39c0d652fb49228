' Converts loosely typed values, such as database fields that may hold DBNull, empty strings or
' text with stray symbols, into typed values that fall back to a caller-supplied default instead
' of raising. It also formats values as quoted literal text for building SQL statements and filter
' expressions. IsNull and IsEmpty are the base tests that most converters run first, SafeSplit
' underlies every list helper, and SQLString builds on SafeString and TruncateString. The class
' holds no state: every member is Shared and works only on its arguments, so calls can be made in
' any order. The remaining helpers compare version strings, manipulate bit flags, and pull parts
' out of email addresses and URLs.
Option Strict On
Option Explicit On
Imports System.Text

''' <summary>
''' NotInheritable together with the private constructor means the class is used only through its
''' Shared members, called on the class name.
''' </summary>
Public NotInheritable Class ValidationWrapper
    Private Sub New()
        ' This class is uncreatable.
    End Sub

#Region " Methods for Validating Data Types "

    ''' <summary>
    ''' Only a String of length zero counts as empty. Nothing, DBNull, whitespace such as " " and
    ''' non-string values all return False.
    ''' </summary>
    Public Shared Function IsEmpty(ByVal varValue As Object) As Boolean
        If TypeOf (varValue) Is String Then
            If varValue.ToString().Length = 0 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Wraps IsDBNull, so it detects database nulls only. Nothing returns False and has to be
    ''' handled separately, as SafeDouble and SafeString do.
    ''' </summary>
    Public Shared Function IsNull(ByVal varValue As Object) As Boolean
        Return IsDBNull(varValue)
    End Function

    ''' <summary>
    ''' Adds no surrounding quotes and does no trimming, unlike SQLString, so the caller supplies
    ''' the quotes. If varRange is Nothing, Replace raises, On Error Resume Next skips the Return,
    ''' and the function gives Nothing.
    ''' </summary>
    Public Shared Function SafeRange(ByVal varRange As String) As String
        On Error Resume Next

        ' Return the string with "'" doubled (to prevent breaking SQL statements).
        Return varRange.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Tests run in order: Nothing, the empty string and DBNull all give dblDefault before any
    ''' conversion is tried. Any conversion failure, such as "abc", is caught and also returns
    ''' dblDefault.
    ''' </summary>
    Public Shared Function SafeDouble(ByVal varValue As Object, Optional ByVal dblDefault As Double = 0) As Double
        Dim strVal As String
        Try
            If varValue Is Nothing Then
                Return dblDefault
            ElseIf IsEmpty(varValue) Then
                Return dblDefault
            ElseIf IsNull(varValue) Then
                Return dblDefault
            ElseIf TypeOf (varValue) Is String Then
                strVal = CStr(varValue)
                ' Strings have every "%" removed so percentage text converts as a plain number.
                ' For example, "12.5 %" becomes "12.5" and returns 12.5, not 0.125. The Trim drops
                ' the space that was left before the sign.
                If strVal.IndexOf("%") >= 0 Then
                    strVal = strVal.Replace("%", "").Trim()
                End If
                Return CDbl(strVal)
            Else
                Return CDbl(varValue)
            End If

        Catch objException As Exception
            Return dblDefault
        End Try
    End Function

    ''' <summary>
    ''' DBNull and the empty string give varDefault. Anything else goes to CDec. A value it cannot
    ''' convert, such as "n/a" or a whitespace-only string, raises there and is caught, so it also
    ''' gives varDefault.
    ''' </summary>
    Public Shared Function SafeDecimal(ByVal varValue As Object, Optional ByVal varDefault As Decimal = 0) As Decimal
        Try
            If Not IsNull(varValue) And Not IsEmpty(varValue) Then
                Return CDec(varValue)
            Else
                Return varDefault
            End If
        Catch objException As Exception
            Return varDefault
        End Try
    End Function


    ''' <summary>
    ''' Divides a value by an exchange rate. A rate of 0 or 1 returns the value unchanged, which
    ''' also keeps a missing rate from dividing by zero. Example: 100 at rate 2 gives 50.
    ''' </summary>
    Public Shared Function SafeCurrencyConvert(ByVal dblValue As Double, ByVal dblRate As Double) As Double
        Try
            ' A zero value is returned at once, since dividing it would give zero anyway.
            If dblValue <> 0 Then
                If dblRate <> 0 And dblRate <> 1 Then
                    Return dblValue / dblRate
                Else
                    Return dblValue
                End If
            Else
                Return dblValue
            End If

        Catch objException As Exception
            Return dblValue
        End Try
    End Function

    ''' <summary>
    ''' Reverses SafeCurrencyConvert by multiplying by the same rate, with the same pass-through for
    ''' a zero value or a rate of 0 or 1. For example, 50 at rate 2 gives back 100.
    ''' </summary>
    Public Shared Function SafeUncurrencyConvert(ByVal dblConvertedValue As Double, ByVal dblRate As Double) As Double
        Try
            If dblConvertedValue <> 0 Then
                If dblRate <> 0 And dblRate <> 1 Then
                    Return dblConvertedValue * dblRate
                Else
                    Return dblConvertedValue
                End If
            Else
                Return dblConvertedValue
            End If

        Catch objException As Exception
            Return dblConvertedValue
        End Try
    End Function

    ''' <summary>
    ''' Nothing, an Exception object (which IsError reports) and DBNull all give strDefault. Every
    ''' other value goes through CStr, so numbers and dates become text in the current culture.
    ''' Unlike SafeDouble, an empty string is returned as is rather than replaced by the default.
    ''' </summary>
    Public Shared Function SafeString(ByVal varValue As Object, Optional ByVal strDefault As String = "") As String
        Try
            If varValue Is Nothing Then
                Return strDefault
            ElseIf IsError(varValue) Then
                Return strDefault
            ElseIf IsNull(varValue) Then
                Return strDefault
            Else
                Return CStr(varValue)
            End If

        Catch objException As Exception
            Return strDefault
        End Try
    End Function

    ''' <summary>
    ''' All spaces are stripped from strings before conversion, so "1 234" becomes 1234. CInt rounds
    ''' a .5 fraction to the nearest even integer, so "2.5" gives 2. DBNull, text that does not
    ''' convert, and values outside the Integer range give intDefault.
    ''' </summary>
    Public Shared Function SafeInt32(ByVal varValue As Object, Optional ByVal intDefault As Integer = 0) As Integer
        Try
            If Not IsNull(varValue) Then
                If TypeOf (varValue) Is String Then
                    varValue = varValue.ToString().Replace(" ", "")
                End If
                Return CInt(varValue)
            Else
                Return intDefault
            End If
        Catch objException As Exception
            Return intDefault
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as SafeInt32 but without removing spaces, so "1 234" fails and
    ''' gives intDefault. A value outside the Short range, such as 40000, raises an overflow that is
    ''' caught and also gives intDefault.
    ''' </summary>
    Public Shared Function SafeInt16(ByVal varValue As Object, Optional ByVal intDefault As Short = 0) As Short
        Try
            If Not IsNull(varValue) Then
                Return CShort(varValue)
            Else
                Return intDefault
            End If
        Catch objException As Exception
            Return intDefault
        End Try
    End Function


    ''' <summary>
    ''' Byte accepts only 0 through 255. A negative value, or one such as 300, overflows inside
    ''' CByte and the catch returns intDefault. DBNull and text that does not convert give
    ''' intDefault as well.
    ''' </summary>
    Public Shared Function SafeByte(ByVal varValue As Object, Optional ByVal intDefault As Byte = 0) As Byte
        Try
            If Not IsNull(varValue) Then
                Return CByte(varValue)
            Else
                Return intDefault
            End If

        Catch objException As Exception
            Return intDefault
        End Try
    End Function

    ''' <summary>
    ''' Reads flag-style text as a Boolean. The value is trimmed and upper-cased, then matched:
    ''' "YES", "Y", "TRUE" and "X" give True, while "NO", "N", "FALSE" and the empty string give
    ''' False. Other numeric text gives True unless it is exactly "0". Anything else, such as
    ''' "maybe", falls back to bolDefault. A Boolean argument works too, because its ToString gives
    ''' "True" or "False". DBNull returns bolDefault.
    ''' </summary>
    Public Shared Function SafeBoolean(ByVal varValue As Object, Optional ByVal bolDefault As Boolean = False) As Boolean
        Dim strValue As String
        Try
            If Not IsNull(varValue) Then
                If TypeOf (varValue) Is String Then
                    varValue = varValue.ToString().Trim()
                End If
                strValue = varValue.ToString().ToUpperInvariant()
                Select Case strValue
                    Case "YES", "Y", "TRUE", "X"
                        Return True
                    Case "NO", "N", "FALSE", ""
                        Return False
                    Case Else
                        ' Select Case True picks the first Case whose expression is True, so the
                        ' two numeric tests act as an if/else chain over IsNumeric and the "0"
                        ' check.
                        Select Case True
                            Case IsNumeric(varValue) And Not strValue = "0"
                                Return True
                            Case IsNumeric(varValue) And strValue = "0"
                                Return False
                            Case Else
                                Return bolDefault
                        End Select
                End Select
            Else
                Return bolDefault
            End If

        Catch objException As Exception
            Return bolDefault
        End Try
    End Function

    ''' <summary>
    ''' Returns True for the same inputs that SafeBoolean maps to True or False: its keywords, the
    ''' empty string and any numeric text. DBNull also returns True. Nothing makes ToString raise,
    ''' and the catch returns False.
    ''' </summary>
    Public Shared Function IsBoolean(ByVal varValue As Object) As Boolean
        Dim strValue As String
        Try
            If Not IsNull(varValue) Then
                strValue = varValue.ToString().Trim().ToUpperInvariant()
                If strValue = "YES" _
                Or strValue = "NO" _
                Or strValue = "Y" _
                Or strValue = "N" _
                Or strValue = "TRUE" _
                Or strValue = "FALSE" _
                Or strValue = "X" _
                Or strValue = "" _
                Or IsNumeric(strValue) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If

        Catch objException As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts the value into the equivalent date using the current date in the case of conversion errors.
    ''' </summary>
    ''' <param name="varValue">The value to convert.</param>
    ''' <returns>A Date value or the current date if errors occur.</returns>
    ''' <remarks></remarks>
    Public Shared Function SafeDate(ByVal varValue As Object) As Date
        ' Uses Date.Now, so the fallback includes the current time of day, not midnight.
        Return SafeDate(varValue, Date.Now)
    End Function

    ''' <summary>
    ''' Converts the value into the equivalent date using a default in the case of conversion errors.
    ''' </summary>
    ''' <param name="varValue">The value to convert.</param>
    ''' <param name="varDefault">The default if conversion errors occur.</param>
    ''' <returns>A Date value or the default value if errors occur.</returns>
    ''' <remarks></remarks>
    Public Shared Function SafeDate(ByVal varValue As Object, ByVal varDefault As Date) As Date
        Dim strValue As String
        Dim dateValue As Date
        Try
            ' Strings are checked before IsNumeric, so numeric text such as "5" goes to Date.Parse
            ' rather than the numeric branch. The strings "0" and "" are treated as no date and
            ' give varDefault.
            If Not IsNull(varValue) Then
                If TypeOf (varValue) Is String Then
                    strValue = DirectCast(varValue, String)
                    If (strValue <> "0") AndAlso (strValue <> "") Then
                        dateValue = Date.Parse(CStr(varValue))
                    Else
                        dateValue = varDefault
                    End If
                ElseIf IsNumeric(varValue) Then
                    If CDbl(varValue) = 0 Then
                        dateValue = varDefault
                    Else
                        dateValue = CDate(varValue)
                    End If
                Else
                    dateValue = CDate(varValue)
                    ' Applies only to values that are, or convert to, a Date. Any year before
                    ' 1900, such as Date.MinValue with year 1, is treated as unset and replaced
                    ' with varDefault.
                    If dateValue.Year < 1900 Then
                        dateValue = varDefault
                    End If
                End If
            Else
                dateValue = varDefault
            End If
        Catch objException As Exception
            dateValue = varDefault
        End Try

        Return dateValue
    End Function

    ''' <summary>
    ''' Converts a database value to a GUID value.
    ''' </summary>
    ''' <param name="strGuid">The value from the database.</param>
    ''' <returns>A standarised guid format.</returns>
    ''' <remarks></remarks>
    Public Shared Function SafeGUID(ByVal strGuid As String) As String
        ' Adds a missing opening or closing brace without checking the content, so "abc" becomes
        ' "{abc}" and an already braced value is returned unchanged. An empty string stays empty.
        ' Nothing makes Length raise, which the empty catch swallows, so Nothing is returned.
        Try
            If strGuid.Length > 0 Then
                If strGuid.Substring(0, 1) <> "{" Then
                    strGuid = "{" & strGuid
                End If
                If strGuid.Substring(strGuid.Length - 1, 1) <> "}" Then
                    strGuid = strGuid & "}"
                End If
            End If
        Catch objException As Exception
        End Try
        Return strGuid
    End Function

    ''' <summary>
    ''' Splits with SafeSplit and trims each part, keeping order and duplicates: "a, b ,a" gives
    ''' "a", "b", "a". An empty input gives a list holding one empty string, not an empty list. Any
    ''' failure, including a Nothing input, gives an empty list.
    ''' </summary>
    Public Shared Function SafeSplitArrayList(ByVal strValue As String, ByVal strSeperator As String) As ArrayList
        Try
            Dim strParts As String()
            Dim strElement As String
            Dim strTrimElement As String
            Dim aryList As ArrayList

            ' Split the values.
            strParts = SafeSplit(strValue, strSeperator)

            aryList = New ArrayList
            ' Populate the collection.
            For Each strElement In strParts
                ' Add the trimmed value.
                strTrimElement = strElement.Trim()
                aryList.Add(strTrimElement)
            Next

            Return aryList

        Catch objException As Exception
            Return New ArrayList

        End Try
    End Function

    ''' <summary>
    ''' Works like SafeSplitArrayList but keys each entry by its trimmed value, with the same string
    ''' as key and value. Duplicates are therefore dropped, and entries come out in sorted key
    ''' order: "c, a, c" gives "a" then "c".
    ''' </summary>
    Public Shared Function SafeSplitSortedList(ByVal strValue As String, ByVal strSeperator As String) As SortedList
        Try
            Dim strParts As String()
            Dim strElement As String
            Dim strTrimElement As String
            Dim lstSortedList As SortedList

            ' Split the values.
            strParts = SafeSplit(strValue, strSeperator)

            lstSortedList = New SortedList
            ' Populate the collection.
            For Each strElement In strParts
                ' Add the trimmed value.
                strTrimElement = strElement.Trim()
                ' The ContainsKey check is needed because SortedList.Add raises on a duplicate
                ' key, which would send the whole call to the catch and return an empty list.
                If Not lstSortedList.ContainsKey(strTrimElement) Then
                    lstSortedList.Add(strTrimElement, strTrimElement)
                End If
            Next

            Return lstSortedList

        Catch objException As Exception
            Return New SortedList

        End Try
    End Function

    ''' <summary>
    ''' Always returns at least one element. An empty string gives one empty element, and a string
    ''' without the separator gives itself as one element. Split takes a Char, so CChar passes only
    ''' the separator's first character: with "," the input "a,b,,c" gives "a", "b", "", "c". A
    ''' Nothing value makes Length raise, and that is not caught here.
    ''' </summary>
    Public Shared Function SafeSplit(ByVal strValue As String, ByVal strSeperator As String) As String()
        If strValue.Length > 0 Then
            If strValue.Contains(strSeperator) Then
                Return strValue.Split(CChar(strSeperator))
            Else
                Dim aryString(0) As String
                aryString(0) = strValue
                Return aryString
            End If
        Else
            Dim aryString(0) As String
            aryString(0) = ""
            Return aryString
        End If
    End Function

    ''' <summary>
    ''' Any failure, such as an index outside the array or a Nothing array, is caught and gives "".
    ''' Callers can therefore read optional positions without checking the length first.
    ''' </summary>
    Public Shared Function SafeElement(ByVal TheArray() As Object, ByVal index As Integer) As String
        Try
            Return CStr((TheArray(index)))

        Catch objException As Exception
            'do nothing - return blank
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the source list minus the excluded items: source "c,a,b,a" minus "b" gives "a,c".
    ''' Items are trimmed and matched by exact key. The result is in sorted order rather than source
    ''' order, joined with strDelimiter and no spaces. Duplicates collapse because SortedList.Add
    ''' raises on a repeated key and On Error Resume Next skips that add. Removing a key that is not
    ''' present does nothing.
    ''' </summary>
    Public Shared Function ExcludeFromList(ByVal strSource As String, ByVal strExclude As String, Optional ByVal strDelimiter As String = ",") As String
        On Error Resume Next

        ' Declare variables.
        Dim strSourceParts As String()
        Dim strExcludeParts As String()
        Dim strSourceEach As String
        Dim strExcludeEach As String
        Dim sl As SortedList
        Dim strResult As String
        Dim o As DictionaryEntry

        ' Split the source value into an array.
        strSourceParts = SafeSplit(strSource, strDelimiter)

        ' Split the exclusion value into an array.
        strExcludeParts = SafeSplit(strExclude, strDelimiter)

        ' Load the source array elements into a sorted list (which has distinct keys).
        sl = New SortedList
        For Each strSourceEach In strSourceParts
            sl.Add(strSourceEach.Trim(), strSourceEach.Trim())
        Next

        ' Delete each exclusion value from the sorted list.
        For Each strExcludeEach In strExcludeParts
            sl.Remove(strExcludeEach.Trim())
        Next

        ' Concatenate the remaining array elements.
        strResult = ""
        For Each o In sl
            ' strExcludeEach is reused here to hold each kept value. Enumerating the SortedList
            ' yields entries in key order, which fixes the output order.
            strExcludeEach = CStr(o.Value)
            If strResult.Length > 0 Then
                strResult = strResult & strDelimiter
            End If
            strResult = strResult & strExcludeEach
        Next

        ' Return the concatenated list.
        Return strResult
    End Function

    ''' <summary>
    ''' Maps a selection index to flag text. Index 1 gives "X", which SafeBoolean reads as True.
    ''' Every other index gives "", which SafeBoolean reads as False.
    ''' </summary>
    Public Shared Function SelectionValue(ByVal index As Integer) As String
        Select Case index
            Case 1
                Return "X"
            Case 2
                Return ""
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the argument as received, with no conversion.
    ''' </summary>
    Public Shared Function StaticValue(ByVal value As Object) As Object
        On Error Resume Next

        Return value
    End Function

    ''' <summary>
    ''' An array is never a String, so the IsEmpty test always passes and the bounds check decides.
    ''' A zero-length array has lower bound 0 and upper bound -1, so it returns True. Nothing makes
    ''' GetLowerBound raise, and the catch also turns that into True.
    ''' </summary>
    Public Shared Function IsArrayEmpty(ByVal varArray() As Object) As Boolean
        Try
            IsArrayEmpty = True
            If Not IsEmpty(varArray) Then
                If varArray.GetLowerBound(0) <= varArray.GetUpperBound(0) Then
                    IsArrayEmpty = False
                End If
            End If

        Catch objException As Exception
            Return True

        End Try
    End Function

    ''' <summary>
    ''' Compares only the calendar date and ignores the time of day, so two times on the same day
    ''' are equal.
    ''' </summary>
    Public Shared Function IsDateEqual(ByVal varDate1 As Date, ByVal varDate2 As Date) As Boolean
        Try
            If ((varDate1.Day = varDate2.Day) And (varDate1.Month = varDate2.Month) And (varDate1.Year = varDate2.Year)) Then
                Return True
            End If
            Return False

        Catch objException As Exception
            ' Return False to account for disconnected systems
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Compares with the = operator, so case handling follows the Option Compare setting in effect.
    ''' StringBeginsWith, by contrast, always ignores case. A start longer than the string returns
    ''' False before Substring could raise, and an empty start always matches.
    ''' </summary>
    Public Shared Function IsStringStartEqual(ByVal strString As String, ByVal strStart As String) As Boolean
        Dim intStringLen As Integer, intStartLen As Integer

        intStringLen = strString.Length
        intStartLen = strStart.Length
        If intStringLen >= intStartLen Then
            If strString.Substring(0, intStartLen) = strStart Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Treats intBit as a mask and returns True only if every bit in it is set. With intBits 6
    ''' (binary 110), mask 2 gives True. Mask 5 (binary 101) gives False because 6 And 5 is 4. A
    ''' mask of 0 always returns True.
    ''' </summary>
    Public Shared Function GetBit(ByVal intBits As Integer, ByVal intBit As Integer) As Boolean
        Return ((intBits And intBit) = intBit)
    End Function

    ''' <summary>
    ''' Sets or clears the mask bits and returns the new value. The input is passed ByVal, so the
    ''' caller must store the result. Example: SetBit(5, 2, True) gives 7, and SetBit(5, 4, False)
    ''' gives 1, since 5 And Not 4 is 1.
    ''' </summary>
    Public Shared Function SetBit(ByVal intBits As Integer, ByVal intBit As Integer, ByVal value As Boolean) As Integer
        If value = True Then
            intBits = intBits Or intBit
        Else
            intBits = intBits And (Not intBit)
        End If
        Return intBits
    End Function

    ''' <summary>
    ''' Escapes text for SendKeys, where + ^ % ( ) [ ] { } ~ have special meanings. Each such
    ''' character is wrapped in braces so it is typed literally: "a+b" becomes "a{+}b". Other
    ''' characters are copied unchanged, and Nothing makes Length raise.
    ''' </summary>
    Public Shared Function SafeSendKeysText(ByVal strText As String) As String
        Dim intI As Integer, intLen As Integer
        Dim strChar As String
        Dim strResult As String

        strResult = ""
        intLen = strText.Length
        For intI = 0 To intLen - 1
            strChar = strText.Substring(intI, 1)
            Select Case strChar
                Case "+"
                    strChar = "{+}"
                Case "^"
                    strChar = "{^}"
                Case "%"
                    strChar = "{%}"
                Case "("
                    strChar = "{(}"
                Case ")"
                    strChar = "{)}"
                Case "["
                    strChar = "{[}"
                Case "]"
                    strChar = "{]}"
                ' Characters are handled one at a time and each replacement is appended to a
                ' separate result, so the braces added for "{" are never scanned again.
                Case "{"
                    strChar = "{{}"
                Case "}"
                    strChar = "{}}"
                Case "~"
                    strChar = "{~}"
            End Select
            strResult = strResult & strChar
        Next

        Return strResult
    End Function

#End Region

#Region " SQL Format Conversions "

    ''' <summary>
    ''' The "0" format writes the integer with no group separators or decimals, so 1234 gives "1234"
    ''' and -5 gives "-5".
    ''' </summary>
    Public Shared Function SQLLong(ByVal intLong As Integer) As String
        Return intLong.ToString("0")
    End Function

    ''' <summary>
    ''' Always writes four decimal places, rounding beyond that: 1.23456 gives "1.2346". The decimal
    ''' separator comes from the current culture, and SQLDecimal behaves the same way.
    ''' </summary>
    Public Shared Function SQLDouble(ByVal dblDouble As Double) As String
        ' Return value.
        Return dblDouble.ToString("0.0000")
    End Function

    Public Shared Function SQLDecimal(ByVal curAmount As Decimal) As String
        Return curAmount.ToString("0.0000")
    End Function

    ''' <summary>
    ''' Builds a hash-delimited date literal in month/day/year order with no zero padding and no
    ''' time part. The order is fixed by the concatenation, not by the current culture.
    ''' </summary>
    Public Shared Function SQLDate(ByVal varDate As Date) As String
        Return "#" & varDate.Month & "/" & varDate.Day & "/" & varDate.Year & "#"
    End Function

    ''' <summary>
    ''' SQLStartDate and SQLEndDate give the first and last whole second of a day, for range filters
    ''' on date-time columns.
    ''' </summary>
    Public Shared Function SQLStartDate(ByVal varDate As Date) As String
        Return "#" & varDate.Month & "/" & varDate.Day & "/" & varDate.Year & " 00:00:00#"
    End Function


    Public Shared Function SQLEndDate(ByVal varDate As Date) As String
        Return "#" & varDate.Month & "/" & varDate.Day & "/" & varDate.Year & " 23:59:59#"
    End Function

    ''' <summary>
    ''' Writes the date as a quoted year-month-day string, with a four-digit year and two-digit
    ''' month and day. The time of day is dropped.
    ''' </summary>
    Public Shared Function MYOBSQLStartDate(ByVal varDate As Date) As String
        Return "'" & varDate.Year.ToString("0000") & "-" & varDate.Month.ToString("00") & "-" & (varDate.Day Mod 1000).ToString("00") & "'"
    End Function


    ''' <summary>
    ''' Produces the same text as the start-date method above; no end-of-day time is added.
    ''' </summary>
    Public Shared Function MYOBSQLEndDate(ByVal varDate As Date) As String
        Return "'" & varDate.Year.ToString("0000") & "-" & varDate.Month.ToString("00") & "-" & (varDate.Day Mod 1000).ToString("00") & "'"
    End Function


    ''' <summary>
    ''' Unlike SQLDate, this pads to two digits and includes a 24-hour time. In .NET custom formats,
    ''' "/" stands for the culture's date separator.
    ''' </summary>
    Public Shared Function SQLDateTime(ByVal varValue As Date) As String
        Return "#" & varValue.ToString("MM/dd/yyyy HH:mm:ss") & "#"
    End Function

    ''' <summary>
    ''' Date.MinValue is used as the unset marker and becomes the unquoted keyword NULL. Other dates
    ''' become a quoted year-month-day string at noon, with month and day not zero-padded, so a
    ''' single-digit month appears as 3 rather than 03.
    ''' </summary>
    Public Shared Function SQLServerDate(ByVal varDate As Date) As String
        If varDate.Equals(Date.MinValue) Then
            Return "NULL"
        Else
            Return "'" & varDate.Year & "-" & varDate.Month & "-" & varDate.Day & " 12:00:00'"
        End If
    End Function

    ''' <summary>
    ''' Produces a quoted, zero-padded, 24-hour timestamp in year-month-day order.
    ''' </summary>
    Public Shared Function SQLServerDateTime(ByVal varValue As Date) As String
        Return "'" & varValue.ToString("yyyy-MM-dd HH:mm:ss") & "'"
    End Function

    ''' <summary>
    ''' The start and end variants keep the date and replace the time with the first or last whole
    ''' second of the day.
    ''' </summary>
    Public Shared Function SQLServerStartDateTime(ByVal varValue As Date) As String
        Return "'" & varValue.ToString("yyyy-MM-dd") & " 00:00:00'"
    End Function

    Public Shared Function SQLServerEndDateTime(ByVal varValue As Date) As String
        Return "'" & varValue.ToString("yyyy-MM-dd") & " 23:59:59'"
    End Function

    ''' <summary>
    ''' The parameter variants return the same text without quotes, for use as a parameter value
    ''' rather than as literal SQL text.
    ''' </summary>
    Public Shared Function SQLServerParameterDateTime(ByVal varValue As Date) As String
        Return varValue.ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    Public Shared Function SQLServerParameterDate(ByVal varValue As Date) As String
        Return varValue.ToString("yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' Wraps the Guid's default text form (hyphenated groups, no braces) in a CAST to
    ''' UNIQUEIDENTIFIER, so the statement treats it as a GUID rather than as a string.
    ''' </summary>
    Public Shared Function SQLServerGUID(ByVal varValue As Guid) As String
        Return "CAST('" & varValue.ToString() & "' AS UNIQUEIDENTIFIER)"
    End Function

    Public Shared Function SQLInt32(ByVal value As Int32) As String
        Return value.ToString("0")
    End Function

    ''' <summary>
    ''' Accepts any value. SafeString turns Nothing, DBNull and Exception objects into "", which the
    ''' String overload then quotes as ''. Calls with a String argument bind directly to the String
    ''' overload.
    ''' </summary>
    Public Shared Function SQLString(ByVal value As Object, Optional ByVal intLength As Integer = 0) As String
        Return SQLString(SafeString(value, ""), intLength)
    End Function


    ''' <summary>
    ''' Trims, truncates and quotes a value for literal SQL, doubling each apostrophe. Truncation
    ''' happens before doubling, so the quoted result can exceed intLength: "it's fine" with a
    ''' length of 4 becomes "it's" and then 'it''s'. An intLength of 0 or less means no limit, and
    ''' Nothing gives ''.
    ''' </summary>
    Public Shared Function SQLString(ByVal value As String, Optional ByVal intLength As Integer = 0) As String
        If value Is Nothing Then
            value = ""
        Else
            ' Trim the string.
            value = value.Trim()

            ' Ensure that the string is not too long.
            If (intLength > 0) And (value.Length > intLength) Then
                value = ValidationWrapper.TruncateString(value, intLength)
            End If
        End If

        ' Return the value in quotes.
        Return "'" & value.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Turns a delimited list into quoted literals joined by the same separator. Because SQLString
    ''' trims each element, "a, b" gives 'a','b'. An empty input gives '' from SafeSplit's single
    ''' empty element. A failure, such as a Nothing input, returns the input unchanged.
    ''' </summary>
    Public Shared Function SQLStringArray(ByVal value As String, Optional ByVal seperator As String = ",") As String
        Dim strElements As String()
        Dim strElement As String
        Try
            ' Initialise the response.
            Dim strResult As String = ""

            ' Parse the list of UIDs and quote each one.
            strElements = SafeSplit(value, seperator)
            For Each strElement In strElements
                If strResult.Length > 0 Then
                    strResult = strResult & seperator
                End If
                strResult = strResult & SQLString(strElement, 0)
            Next

            ' Return the value in quotes.
            Return strResult
        Catch objException As Exception
            Return value
        End Try
    End Function

    ''' <summary>
    ''' CStr of a Boolean gives "True" or "False". SQLServerBoolean gives "1" or "0" instead.
    ''' </summary>
    Public Shared Function SQLBoolean(ByVal value As Boolean) As String
        Return CStr(value)
    End Function

    Public Shared Function SQLServerBoolean(ByVal value As Boolean) As String
        If value = True Then
            Return "1"
        Else
            Return "0"
        End If
    End Function

    ''' <summary>
    ''' A quoting variant with stricter cleaning. After trimming and truncating, carriage returns,
    ''' line feeds and tabs become spaces. Then every remaining character with code 0 to 31 is
    ''' removed. The replacements must come before that loop, or those characters would be deleted
    ''' instead of becoming spaces. Apostrophes are doubled last, and Nothing makes Trim raise.
    ''' </summary>
    Public Shared Function MYOBSQLString(ByVal value As String, Optional ByVal lngLength As Integer = 0) As String
        Dim intI As Short
        value = value.Trim()
        ' Ensure that the string is not too long.
        If (lngLength > 0) And (value.Length > lngLength) Then
            value = ValidationWrapper.TruncateString(value, lngLength)
        End If

        value = value.Replace(vbCr, " ")
        value = value.Replace(vbLf, " ")
        value = value.Replace(vbTab, " ")

        For intI = 0 To 31
            value = value.Replace(Chr(intI), "")
        Next

        Return "'" & value.Replace("'", "''") & "'"
    End Function


#End Region

#Region " Processing/Conversion Functions "

    ''' <summary>
    ''' Restricts the length of a string to a maximum length.
    ''' </summary>
    ''' <param name="value">The string value to restrict.</param>
    ''' <param name="lngLength">The maximum length.</param>
    ''' <returns>A string that is not longer than the required length.</returns>
    ''' <remarks></remarks>
    Public Shared Function TruncateString(ByVal value As String, ByVal lngLength As Integer) As String
        ' Keeps the first lngLength characters, so "abcdef" with 4 gives "abcd". Shorter strings
        ' come back unchanged, and a Nothing value makes Length raise.
        If value.Length > lngLength Then
            Return value.Substring(0, lngLength)
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' Splits a comma-separated list of account codes and cleans each with the single-code method
    ''' below. Codes that clean to empty are dropped, and the rest are joined with a comma and a
    ''' space: "1-1000, abc, 2-2000" gives "1-1000, 2-2000". On Error Resume Next means a failure
    ''' moves on to the next statement rather than ending the call.
    ''' </summary>
    Public Shared Function CleanMYOBAccounts(ByVal value As String) As String
        On Error Resume Next

        ' Declare variables.
        Dim strParts As String()
        Dim strPart As String
        Dim strResult As String
        Dim strClean As String

        ' Initialise variables.
        strParts = SafeSplit(value, ",")
        strResult = ""

        ' Add each element to the result.
        For Each strPart In strParts
            strClean = ValidationWrapper.CleanMYOBAccount(strPart)
            If strClean.Length > 0 Then
                If strResult.Length > 0 Then
                    strResult = strResult & ", "
                End If
                strResult = strResult & strClean
            End If
        Next

        ' Return the result.
        Return strResult
    End Function

    ''' <summary>
    ''' Keeps at most the first six characters of a code and accepts it only if every character is a
    ''' digit or a hyphen; otherwise it returns "". Line breaks are removed first so they cannot
    ''' count toward the six. For example, "1-1000 Sales" keeps "1-1000" and passes.
    ''' </summary>
    Public Shared Function CleanMYOBAccount(ByVal value As String) As String
        On Error Resume Next

        ' Declare variables.
        Dim strCurrent As String ' Current value to test.
        Dim strResult As String  ' Result value to be returned.
        Dim intIndex As Integer  ' Character counter.
        Dim fltOK As Boolean    ' Flag to indicate whether or not all characters are good.

        ' Assign the value, trimmed of any blank spaces that may exist.
        strResult = value
        strResult = strResult.Trim()
        strResult = strResult.Replace(vbCrLf, "")
        strResult = strResult.Replace(vbLf, "")
        strResult = strResult.Replace(vbCr, "")

        ' A value shorter than six characters makes Substring raise, and On Error Resume Next
        ' skips this assignment, so the whole trimmed value is tested. "12" passes, while "12AB"
        ' fails at "A" and gives "". An empty value passes the loop unchanged and is returned as
        ' "".
        strResult = strResult.Substring(0, 6).Trim()

        ' Test each character in sequence.
        fltOK = True
        For intIndex = 0 To strResult.Length - 1
            strCurrent = strResult.Substring(intIndex, 1)
            ' IndexOf returns -1 for any character outside the allowed set, which clears the flag,
            ' and the Exit For then stops at the first bad character.
            If "0123456789-".IndexOf(strCurrent) < 0 Then
                fltOK = False
            End If
            If fltOK = False Then Exit For
        Next

        ' If the value contains invalid codes, clear it entirely.
        If fltOK = False Then
            strResult = ""
        End If

        ' Return the result.
        Return strResult
    End Function

    ''' <summary>
    ''' Compares dotted version strings part by part and returns -1, 0 or 1. Parts that are both
    ''' numeric compare as numbers, so "1.10" is greater than "1.9"; other pairs compare as strings.
    ''' The first differing part decides. If all shared parts are equal, the string with more parts
    ''' is greater, so "1.2" against "1.2.0" gives -1. Any exception, including a Nothing argument,
    ''' gives 0.
    ''' </summary>
    Public Shared Function CompareVersionString(ByVal strVersion1 As String, ByVal strVersion2 As String) As Integer
        Dim strParts1 As String()
        Dim strParts2 As String()
        Dim strEachPart1 As String
        Dim strEachPart2 As String
        Dim dblEachPart1 As Double
        Dim dblEachPart2 As Double
        Dim intPart1 As Integer
        Dim longPart1 As Integer
        Dim longPart2 As Integer
        Dim longCounter1 As Integer
        Dim longCounter2 As Integer
        Dim longDifference As Integer
        Dim longMinAvailable As Integer
        Dim longMinimum As Integer
        Dim longComparison As Integer


        Try
            strParts1 = SafeSplit(strVersion1, ".")
            strParts2 = SafeSplit(strVersion2, ".")

            ' longPart1 and longPart2 are the bounds of the first array, and longCounter1 and
            ' longCounter2 are those of the second. longDifference and longMinAvailable hold the
            ' two part counts.
            longPart1 = strParts1.GetLowerBound(0)
            longPart2 = strParts1.GetUpperBound(0)

            longCounter1 = strParts2.GetLowerBound(0)
            longCounter2 = strParts2.GetUpperBound(0)

            longDifference = longPart2 - longPart1 + 1
            longMinAvailable = longCounter2 - longCounter1 + 1
            longMinimum = longDifference
            ' longMinimum ends up as the smaller part count, so the loop below never indexes past
            ' the shorter array.
            If longDifference < longMinAvailable Then
                longMinimum = longDifference
            Else
                longMinimum = longMinAvailable
            End If
            longComparison = 0

            ' The loop counter runs from 1 and is offset by each array's lower bound to reach the
            ' matching part.
            For intPart1 = 1 To longMinimum
                strEachPart1 = strParts1(longPart1 + intPart1 - 1)
                strEachPart2 = strParts2(longCounter1 + intPart1 - 1)
                If IsNumeric(strEachPart1) And IsNumeric(strEachPart2) Then
                    dblEachPart1 = SafeDouble(strEachPart1, 0)
                    dblEachPart2 = SafeDouble(strEachPart2, 0)
                    If dblEachPart1 < dblEachPart2 Then
                        longComparison = -1
                    ElseIf dblEachPart2 < dblEachPart1 Then
                        longComparison = 1
                    Else
                        longComparison = 0
                    End If
                Else
                    If strEachPart1 < strEachPart2 Then
                        longComparison = -1
                    ElseIf strEachPart2 < strEachPart1 Then
                        longComparison = 1
                    Else
                        longComparison = 0
                    End If
                End If

                If longComparison <> 0 Then
                    Exit For
                End If
            Next

            ' When every shared part is equal, the part counts decide the result.
            If longComparison = 0 Then
                If longDifference < longMinAvailable Then
                    longComparison = -1
                ElseIf longMinAvailable < longDifference Then
                    longComparison = 1
                Else
                    longComparison = 0
                End If
            End If
        Catch
            longComparison = 0
        End Try

        Return longComparison
    End Function

    ''' <summary>
    ''' Case-insensitive prefix test: String.Compare with ignoreCase True makes "ABC" begin with
    ''' "ab". A prefix longer than the source returns False without calling Substring, and an empty
    ''' prefix always matches.
    ''' </summary>
    Public Shared Function StringBeginsWith(ByVal strSource As String, ByVal strPrefix As String) As Boolean
        Dim longLength As Integer

        longLength = strPrefix.Length
        If longLength <= strSource.Length Then
            Return (String.Compare(strSource.Substring(0, longLength), strPrefix, True) = 0)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Converts the date to an OLE Automation value, whose whole part counts days and whose
    ''' fraction is the time of day, and keeps only the day number. Int rounds down, so for dates
    ''' from the base date onwards any time on a given day maps to that day's number.
    ''' </summary>
    Public Shared Function DateToInt32(ByVal varDate As Date) As Integer
        Dim dblDay As Double
        Dim intDay As Integer
        dblDay = varDate.ToOADate
        intDay = CType(Int(dblDay), Integer)
        Return intDay
    End Function

#Region " Validate and Parse Domains "

    ''' <summary>
    ''' Returns the part after "@". If that domain matches, ignoring case, one of a fixed list of
    ''' public mail providers, it returns "" instead. Input without "@" makes IndexOf return -1, so
    ''' Substring(0) returns the whole string as the domain. Nothing or an empty string gives "".
    ''' </summary>
    Public Shared Function ParseDomainFromEmail(ByVal strEmail As String) As String
        Dim intAt As Integer
        Dim strDomain As String
        Dim strPublicDomains As String()
        Dim strPublicDomain As String

        ' List the known public domains.
        strPublicDomains = New String() _
            {"aapt.net.au", "bigpond.com", "bigpond.net.au", "chariot.net.au", "gmail.com", "hotmail.com", _
             "icloud.com", "iinet.net.au", "live.com", "live.com.au", "optusnet.com.au", "outlook.com", _
             "outlook.com.au", "westnet.com.au", "yahoo.com", "yahoo.com.au", "yahoo.co.nz", "y7mail.com"}

        Try
            ' Extract the domain from the email address.
            If Not strEmail Is Nothing AndAlso strEmail.Length > 0 Then
                intAt = strEmail.IndexOf("@")
                strDomain = strEmail.Substring(intAt + 1)
            Else
                strDomain = ""
            End If

            ' Compare to each known public domain.
            For Each strPublicDomain In strPublicDomains
                If String.Compare(strDomain, strPublicDomain, True) = 0 Then
                    ' Clear the domain so that this is not used to compare against the web address.
                    strDomain = ""
                    Exit For
                End If
            Next
        Catch objException As Exception
            strDomain = ""

        End Try

        Return strDomain
    End Function

    Public Shared Function GetBaseURL(ByVal strURL As String) As String
        Dim longProtocol As Integer
        Dim longWebsite As Integer
        Dim strBaseURL As String
        longProtocol = 0
        longWebsite = 0
        strBaseURL = ""

        ' Find the end of the protocol and the start of the path.
        longProtocol = strURL.IndexOf("://")
        If longProtocol > 0 Then
            longProtocol = longProtocol + 3
        ElseIf longProtocol < 0 Then
            longProtocol = 0
        End If

        ' longWebsite is still 0 here, so this search always runs. The "?" search below runs only
        ' when no "/" was found after the protocol.
        If longWebsite <= 0 Then
            longWebsite = strURL.IndexOf("/", longProtocol)
        End If

        If longWebsite <= 0 Then
            longWebsite = strURL.IndexOf("?", longProtocol)
        End If

        If longWebsite > 0 Then
            strBaseURL = strURL.Substring(0, longWebsite)
        ElseIf longProtocol > 0 Then
            strBaseURL = strURL
        End If

        Return strBaseURL

    End Function

    ''' <summary>
    ''' Joins a base URL and a second part, dropping one leading "~", "/" or "\" from the second, so
    ''' a base ending in "/" does not get a doubled slash. Only one character is removed, so
    ''' "~/page" appends "/page". No separator is added, and a Nothing or empty second part returns
    ''' the base unchanged.
    ''' </summary>
    Public Shared Function AppendUrl(ByVal strBaseURL As String, ByVal strSecondURL As String) As String
        Dim strNewFullURL As String
        strNewFullURL = ""
        If Not strSecondURL Is Nothing AndAlso strSecondURL.Length > 0 Then
            If strSecondURL.Substring(0, 1) = "~" OrElse strSecondURL.Substring(0, 1) = "/" OrElse strSecondURL.Substring(0, 1) = "\" Then
                strNewFullURL = strBaseURL + strSecondURL.Substring(1)
            Else
                strNewFullURL = strBaseURL + strSecondURL
            End If

        Else
            strNewFullURL = strBaseURL
        End If

        Return strNewFullURL
    End Function

    ''' <summary>
    ''' Extracts the user name portion of an email address (i.e. the part before the @).
    ''' </summary>
    ''' <param name="strEmail">The email address.</param>
    ''' <returns>The user name.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetUserNameFromEmail(ByVal strEmail As String) As String
        Dim intAt As Integer
        Dim strUserName As String
        intAt = 0 : strUserName = ""
        Try
            ' Extract the user name from the email address.
            intAt = strEmail.IndexOf("@")
            ' An "@" in the first position gives an empty user name. The check keeps Substring
            ' from receiving a length of -1.
            If intAt >= 0 Then
                ' Input without "@" gives an empty string, and Nothing is caught and also gives
                ' an empty string.
                strUserName = strEmail.Substring(0, intAt)
            Else
                strUserName = ""
            End If

        Catch ex As Exception
            strUserName = ""
        End Try

        Return strUserName
    End Function

#End Region

#End Region

#Region " Empower Functions "

    ''' <summary>
    ''' Builds a filter literal of the form datetime'...' holding the date, a literal "T", the
    ''' 24-hour time and milliseconds. The backslashes in the format make "T" and "." literal
    ''' characters instead of format codes.
    ''' </summary>
    Public Shared Function GALTAREXFilterDateTime(ByVal objDate As Date) As String
        Dim sb As New StringBuilder(30)
        sb.Append("datetime'")
        sb.Append(objDate.ToString("yyyy-MM-dd\THH:mm:ss\.fff"))
        sb.Append("'")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The start and end variants keep only the date and append the first or last whole second of
    ''' the day, without milliseconds.
    ''' </summary>
    Public Shared Function GALTAREXFilterStartDateTime(ByVal objDate As Date) As String
        Dim sb As New StringBuilder(30)
        sb.Append("datetime'")
        sb.Append(objDate.ToString("yyyy-MM-dd"))
        sb.Append("T00:00:00'")
        Return sb.ToString()
    End Function

    Public Shared Function GALTAREXFilterEndDateTime(ByVal objDate As Date) As String
        Dim sb As New StringBuilder(30)
        sb.Append("datetime'")
        sb.Append(objDate.ToString("yyyy-MM-dd"))
        sb.Append("T23:59:59'")
        Return sb.ToString()
    End Function

#End Region

    ''' <summary>
    ''' Escapes "&lt;" and "&gt;" so the text displays as characters rather than markup, then turns
    ''' each CR LF pair into a line-break tag. The line-break step must come after the escaping, or
    ''' the inserted tag would itself be escaped. Nothing or an empty string gives "".
    ''' </summary>
    Public Shared Function SafeHtmlString(ByVal strText As String) As String
        If Not strText Is Nothing AndAlso strText.Length > 0 Then
            strText = strText.Replace("<", "&lt;")
            strText = strText.Replace(">", "&gt;")
            strText = strText.Replace(vbCrLf, "<br />")
        Else
            strText = ""
        End If
        Return strText
    End Function


End Class
