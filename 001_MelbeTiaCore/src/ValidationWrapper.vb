' Shared helpers that turn loosely typed values such as boxed numbers, text and DBNull into typed
' results, returning a caller-supplied default instead of throwing. They also build quoted SQL
' literals, date filter strings, URL pieces and escaped text. The conversion methods use IsNull
' and IsEmpty as guards, and the list, quoting, account-code and version helpers build on
' SafeSplit, SafeString, SQLString and TruncateString. Option Compare Text applies to the whole
' file, so every string =, < and Select Case here ignores case, which is why "yes" matches YES in
' SafeBoolean. No state is kept between calls, so the methods can be called in any order.
Option Compare Text

Public NotInheritable Class ValidationWrapper
#Region " Constructor "

    ''' <summary>
    ''' Private, so the class is never instantiated; every member is Shared and called through the
    ''' class name.
    ''' </summary>
    Private Sub New()

    End Sub

#End Region

#Region " Test Methods "

    ''' <summary>
    ''' Only a String of length zero counts as empty. Nothing, DBNull and whitespace such as " " all
    ''' return False, so callers test those separately.
    ''' </summary>
    Public Shared Function IsEmpty(ByVal varValue As Object) As Boolean
        If TypeOf varValue Is String Then
            If varValue.ToString.Length = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True only for DBNull.Value. Nothing is not treated as null here, which is why several Safe
    ''' methods check Nothing on their own.
    ''' </summary>
    Public Shared Function IsNull(ByVal varValue As Object) As Boolean
        Return IsDBNull(varValue)
    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, e.g. it's becomes
    ''' it''s. A Nothing argument makes Replace fail; under Resume Next the function then falls
    ''' through and returns Nothing.
    ''' </summary>
    Public Shared Function SafeRange(ByVal varRange As String) As String
        On Error Resume Next
        Return varRange.Replace("'", "''")
    End Function

#End Region

#Region " Safe Get Methods "

    ''' <summary>
    ''' Nothing, the empty string and DBNull all give the default. Strings have every % removed and
    ''' are trimmed before conversion, so "12.5 %" gives 12.5, not 0.125. Other values go through
    ''' CType, and anything that cannot convert, such as "abc", is caught and the default returned.
    ''' </summary>
    Public Shared Function SafeDouble(ByVal varValue As Object, Optional ByVal dblDefault As Double = 0) As Double
        Try
            Dim str As String
            If varValue Is Nothing Then
                Return dblDefault
            ElseIf IsEmpty(varValue) Then
                Return dblDefault
            ElseIf IsNull(varValue) Then
                Return dblDefault
            ElseIf TypeOf (varValue) Is String Then
                str = varValue.ToString()
                If Not str.IndexOf("%") < 0 Then str = str.Replace("%", "").Trim()
                Return CType(str, Double)
            Else
                Return CType(varValue, Double)
            End If
        Catch ex As Exception
            Return dblDefault
        End Try
    End Function

    ''' <summary>
    ''' And does not short-circuit, so both guards always run; neither throws. Nothing passes both
    ''' guards and CType turns it into 0 rather than the default. DBNull and "" give the default,
    ''' and failed conversions fall to the Catch.
    ''' </summary>
    Public Shared Function SafeDecimal(ByVal varValue As Object, Optional ByVal varDefault As Decimal = 0) As Decimal
        Try
            Return If(Not IsNull(varValue) And Not IsEmpty(varValue), CType(varValue, Decimal), varDefault)
        Catch ex As Exception
            Return varDefault
        End Try
    End Function

    ''' <summary>
    ''' Divides by the rate, so 100 at rate 0.8 gives 125. A zero value, a zero rate (avoiding
    ''' division by zero) or a rate of 1 returns the value untouched.
    ''' </summary>
    Public Shared Function SafeCurrencyConvert(ByVal dblValue As Double, ByVal dblRate As Double) As Double
        Try
            Return If(Not dblValue = 0 And (Not dblRate = 0 And Not dblRate = 1), dblValue / dblRate, dblValue)
        Catch ex As Exception
            Return dblValue
        End Try
    End Function

    ''' <summary>
    ''' Multiplies by the same rate, so 125 at rate 0.8 returns 100, undoing SafeCurrencyConvert.
    ''' The same zero and 1 guards leave the value unchanged.
    ''' </summary>
    Public Shared Function SafeUncurrencyConvert(ByVal dblConvertedValue As Double, ByVal dblRate As Double) As Double
        Try
            Return If(Not dblConvertedValue = 0 And (Not dblRate = 0 And Not dblRate = 1), dblConvertedValue * dblRate, dblConvertedValue)
        Catch ex As Exception
            Return dblConvertedValue
        End Try
    End Function

    ''' <summary>
    ''' IsError is true when the value is an Exception object, so a stored error becomes the default
    ''' instead of being converted to text.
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
                Return CType(varValue, String) & ""
            End If
        Catch ex As Exception
            Return strDefault
        End Try
    End Function

    ''' <summary>
    ''' Spaces are stripped from strings first, so "1 234" converts to 1234. DBNull returns the
    ''' default, but Nothing is not checked and CType turns it into 0. Empty or non-numeric strings
    ''' and out-of-range numbers throw and are caught, returning the default.
    ''' </summary>
    Public Shared Function SafeInt32(ByVal varValue As Object, Optional ByVal intDefault As Int32 = 0) As Int32
        Try
            If Not IsNull(varValue) Then
                If TypeOf (varValue) Is String Then varValue = varValue.ToString().Replace(" ", "")
                Return CType(varValue, Int32)
            Else
                Return intDefault
            End If
        Catch ex As Exception
            Return intDefault
        End Try
    End Function

    ''' <summary>
    ''' Same pattern without space stripping. A value outside -32768 to 32767, such as 40000,
    ''' overflows and yields the default.
    ''' </summary>
    Public Shared Function SafeInt16(ByVal varValue As Object, Optional ByVal intDefault As Int16 = 0) As Int16
        Try
            If Not IsNull(varValue) Then
                Return CType(varValue, Int16)
            Else
                Return intDefault
            End If
        Catch ex As Exception
            Return intDefault
        End Try
    End Function

    ''' <summary>
    ''' Byte holds 0 to 255, so 300 or -1 overflow the CType and return the default.
    ''' </summary>
    Public Shared Function SafeByte(ByVal varValue As Object, Optional ByVal intDefault As Byte = 0) As Byte
        Try
            If Not IsNull(varValue) Then
                Return CType(varValue, Byte)
            Else
                Return intDefault
            End If
        Catch ex As Exception
            Return intDefault
        End Try
    End Function

    ''' <summary>
    ''' Converts through the text of the value. Under Option Compare Text the tokens match in any
    ''' case: "yes", "y", "x" and "True" give True, while "no", "n", "false" and blank give False.
    ''' Other numeric text is True unless it is exactly "0". Anything else gives the default, as
    ''' does Nothing, whose ToString throws.
    ''' </summary>
    Public Shared Function SafeBoolean(ByVal varValue As Object, Optional ByVal bolDefault As Boolean = False) As Boolean

        Try
            Dim str As String
            If Not IsNull(varValue) Then
                If TypeOf (varValue) Is String Then varValue = varValue.ToString().Trim()
                str = varValue.ToString()
                Select Case str
                    Case "YES", "Y", "TRUE", "X"
                        Return True
                    Case "NO", "N", "FALSE", ""
                        Return False
                    Case Else
                        Select Case True
                            ' The zero test compares text, so "0.0" or "00" are numeric but not
                            ' equal to "0" and therefore return True.
                            Case IsNumeric(varValue) And str <> "0"
                                Return True
                            Case IsNumeric(varValue) And str = "0"
                                Return False
                            Case Else
                                Return bolDefault
                        End Select
                End Select
            Else
                Return bolDefault
            End If
        Catch ex As Exception
            Return bolDefault
        End Try
    End Function

    ''' <summary>
    ''' Mirrors the token set SafeBoolean maps without falling back to its default: the yes/no
    ''' tokens in any case, blank, and numeric text. DBNull also returns True, while Nothing makes
    ''' ToString throw and returns False.
    ''' </summary>
    Public Shared Function IsBoolean(ByVal varValue As Object) As Boolean
        Try
            Dim str As String
            If Not IsNull(varValue) Then
                str = varValue.ToString().Trim()
                If str = "YES" Or str = "NO" Or str = "Y" Or str = "N" Or str = "TRUE" Or str = "FALSE" Or str = "X" Or str = "" Or IsNumeric(str) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Defaults to the current local time, so an unusable value yields the moment of the call.
    ''' </summary>
    Public Shared Function SafeDate(ByVal varValue As Object) As DateTime
        Return SafeDate(varValue, DateTime.Now)
    End Function

    ''' <summary>
    ''' Strings other than "0" and blank go to DateTime.Parse under the current culture, and parse
    ''' failures are caught. Nonzero numbers convert directly. Other values are cast to DateTime,
    ''' and anything before year 1900 counts as unset. Nothing casts to DateTime.MinValue (year 1),
    ''' so it also returns the default.
    ''' </summary>
    Public Shared Function SafeDate(ByVal varValue As Object, ByVal varDefault As DateTime) As DateTime
        Try
            If Not IsNull(varValue) Then
                If TypeOf (varValue) Is String Then
                    Dim str As String = varValue
                    If str <> "0" AndAlso str <> "" Then Return DateTime.Parse(varValue)
                    Return varDefault
                ElseIf IsNumeric(varValue) Then
                    If CType(varValue, Double) <> 0 Then Return CType(varValue, Date)
                    Return varDefault
                Else
                    Dim dtmValue As DateTime = CType(varValue, DateTime)
                    If dtmValue.Year < 1900 Then Return varDefault
                    Return dtmValue
                End If
            Else
                Return varDefault
            End If
        Catch ex As Exception
            Return varDefault
        End Try
    End Function

    ''' <summary>
    ''' Adds a missing opening and/or closing brace, so "abc" and "{abc" both become "{abc}". The
    ''' empty string is returned as is, and a Nothing argument is caught and returned unchanged.
    ''' </summary>
    Public Shared Function SafeGUID(ByVal strGuid As String) As String
        Try
            If strGuid.Length > 0 Then
                If strGuid.Substring(0, 1) <> "{" Then
                    strGuid = "{" & strGuid
                End If
                If strGuid.Substring(strGuid.Length - 1, 1) <> "}" Then
                    strGuid += "}"
                End If
            End If
        Catch ex As Exception

        End Try
        Return strGuid
    End Function

    ''' <summary>
    ''' Items are trimmed and kept in input order, duplicates and blanks included, so an empty input
    ''' gives a one-item list holding "". A failure, such as Nothing input making SafeSplit throw,
    ''' returns an empty list.
    ''' </summary>
    Public Shared Function SafeSplitArrayList(ByVal strValue As String, ByVal strSeperator As String) As ArrayList
        Try
            Dim aryValues() As String
            Dim strValue1 As String
            aryValues = SafeSplit(strValue, strSeperator)
            ' The function name serves as the result variable, so the list built here is what is
            ' returned.
            SafeSplitArrayList = New ArrayList
            For Each strValue1 In aryValues
                strValue1 = strValue1.Trim
                SafeSplitArrayList.Add(strValue1)
            Next
        Catch ex As Exception
            Return New ArrayList
        End Try
    End Function

    ''' <summary>
    ''' Each trimmed item is stored as both key and value. The ContainsKey check skips later
    ''' duplicates, which SortedList.Add would reject with an exception. Entries come back ordered
    ''' by key, not by input position.
    ''' </summary>
    Public Shared Function SafeSplitSortedList(ByVal strValue As String, ByVal strSeperator As String) As SortedList
        Try
            Dim aryValues() As String
            Dim strValue1 As String
            aryValues = SafeSplit(strValue, strSeperator)
            SafeSplitSortedList = New SortedList
            For Each strValue1 In aryValues
                strValue1 = strValue1.Trim
                If Not SafeSplitSortedList.ContainsKey(strValue1) Then
                    SafeSplitSortedList.Add(strValue1, strValue1)
                End If
            Next
        Catch ex As Exception
            Return New SortedList
        End Try
    End Function

    ''' <summary>
    ''' Never returns an empty array: blank input gives one "" element, and text without the
    ''' separator comes back as a single element. There is no Try, so Nothing throws; each caller in
    ''' this class catches that or resumes past it.
    ''' </summary>
    Public Shared Function SafeSplit(ByVal strValue As String, ByVal strSeperator As String) As String()
        If strValue.Length > 0 Then
            If strValue.Contains(strSeperator) Then
                Return strValue.Split(strSeperator)
            Else
                Return New String() {strValue}
            End If
        Else
            Return New String() {""}
        End If
    End Function

    ''' <summary>
    ''' An index outside the array, or a Nothing array, is caught and gives "" instead of an
    ''' exception.
    ''' </summary>
    Public Shared Function SafeElement(ByVal TheArray() As Object, ByVal index As Integer) As String
        Try
            Return TheArray(index)
        Catch ex As System.Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds a set from the trimmed source items, removes the trimmed exclusions and rejoins the
    ''' rest in sorted key order. Under Resume Next a duplicate source item makes Add throw and is
    ''' skipped, and removing a missing key does nothing. Example: "b, a, c, a" excluding "c" gives
    ''' "a,b".
    ''' </summary>
    Public Shared Function ExcludeFromList(ByVal strSource As String, ByVal strExclude As String, Optional ByVal strDelimiter As String = ",") As String
        On Error Resume Next
        Dim bits() As String = SafeSplit(strSource, strDelimiter)
        Dim bit As String
        Dim excludes() As String = SafeSplit(strExclude, strDelimiter)
        Dim exclude As String
        Dim sort As New SortedList
        Dim s As String
        Dim ans As String
        For Each bit In bits
            sort.Add(bit.Trim(), bit.Trim())
        Next
        For Each exclude In excludes
            sort.Remove(exclude.Trim())
        Next
        ans = ""
        For Each s In sort.Keys
            If ans.Length > 0 Then ans += strDelimiter
            ans += s
        Next
        Return ans
    End Function

#End Region

#Region " Value Conversions "


    ''' <summary>
    ''' Only 1 maps to "X", a token SafeBoolean reads as True. 2 and every other index give the
    ''' blank that SafeBoolean reads as False.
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
    ''' Returns its argument unchanged.
    ''' </summary>
    Public Shared Function StaticValue(ByVal value As Object) As Object
        On Error Resume Next
        Return value
    End Function

    ''' <summary>
    ''' Nothing makes GetLowerBound throw, which the Catch reports as empty. A zero-length array has
    ''' upper bound -1 below lower bound 0, so it is also empty.
    ''' </summary>
    Public Shared Function IsArrayEmpty(ByVal varArray() As Object) As Boolean
        Try
            IsArrayEmpty = True
            If Not IsEmpty(varArray) Then
                If varArray.GetLowerBound(0) <= varArray.GetUpperBound(0) Then
                    IsArrayEmpty = False
                End If
            End If
        Catch ex As Exception
            IsArrayEmpty = True
        End Try
    End Function

#End Region

#Region " System "

    ''' <summary>
    ''' No conversion between local and UTC is done, so values of different Kind are judged by their
    ''' raw day, month and year.
    ''' </summary>
    Public Shared Function IsDateEqual(ByVal varDate1 As DateTime, _
                                       ByVal varDate2 As DateTime) As Boolean

        Try
            'if the date values are equal (ignoring the time), return true
            If varDate1.Day = varDate2.Day And _
                varDate1.Month = varDate2.Month And _
                varDate1.Year = varDate2.Year Then
                IsDateEqual = True
            Else
                IsDateEqual = False
            End If
        Catch ex As Exception
            IsDateEqual = False
        End Try
    End Function

    ''' <summary>
    ''' Option Compare Text makes the = test case-insensitive, so "Invoice 12" starts with "INV". An
    ''' empty prefix always matches. A prefix longer than the string returns False before Substring
    ''' could fail, and Nothing for either argument throws to the caller.
    ''' </summary>
    Public Shared Function IsStringStartEqual(ByVal strString As String,
                                              ByVal strStart As String) As Boolean
        Dim lenstring As Integer
        Dim lenstart As Integer
        lenstring = strString.Length
        lenstart = strStart.Length
        If lenstring >= lenstart Then
            If strString.Substring(0, lenstart) = strStart Then Return True
            Return False
        Else
            Return False
        End If
    End Function

#End Region

#Region " Bit Operations "


    ''' <summary>
    ''' True only when every bit in the mask is set. With bits 5 (binary 101), mask 4 gives True but
    ''' mask 6 gives False, because 5 And 6 is 4. A mask of 0 always returns True.
    ''' </summary>
    Public Shared Function GetBit(ByVal intBits As Integer, ByVal intBit As Integer) As Boolean
        Return ((intBits And intBit) = intBit)
    End Function

    ''' <summary>
    ''' Returns a new value and leaves the caller's variable unchanged: setting mask 2 on 5 gives 7,
    ''' and clearing mask 4 from 5 gives 1.
    ''' </summary>
    Public Shared Function SetBit(ByVal intBits As Integer, ByVal intBit As Integer, ByVal value As Boolean) As Integer
        If value Then
            intBits = intBits Or intBit
        Else
            intBits = intBits And (Not intBit)
        End If
        Return intBits
    End Function

#End Region

#Region " Send Keys Helper "
    ''' <summary>
    ''' Wraps each character that SendKeys treats as a modifier or grouping symbol in braces so it
    ''' is typed literally, so "a+(b)" becomes "a{+}{(}b{)}". Other characters pass through one at a
    ''' time unchanged.
    ''' </summary>
    Public Shared Function SafeSendKeysText(ByVal strText As String) As String
        Dim idx As Integer
        Dim s As String
        Dim ans As String = ""
        For idx = 0 To strText.Length - 1
            s = strText.Substring(idx, 1)
            Select Case s
                Case "+"
                    s = "{+}"
                Case "^"
                    s = "{^}"
                Case "%"
                    s = "{%}"
                Case "("
                    s = "{(}"
                Case ")"
                    s = "{)}"
                Case "["
                    s = "{[}"
                Case "]"
                    s = "{]}"
                Case "{"
                    s = "{{}"
                Case "}"
                    s = "{}}"
                Case "~"
                    s = "{~}"
                Case Else
                    s = s
            End Select
            ans += s
        Next
        Return ans
    End Function
#End Region

#Region " Database Helper Methods "

    ''' <summary>
    ''' The "0" format gives plain digits with no group separators, plus a leading minus for
    ''' negatives.
    ''' </summary>
    Public Shared Function SQLLong(ByVal intLong As Integer) As String
        Return intLong.ToString("0")
    End Function

    ''' <summary>
    ''' Always four decimal places, rounding extra digits: 1.23456 gives "1.2346" and 2 gives
    ''' "2.0000".
    ''' </summary>
    Public Shared Function SQLDouble(ByVal dblDouble As Double) As String
        Return dblDouble.ToString("0.0000")
    End Function

    Public Shared Function SQLDecimal(ByVal curAmount As Decimal) As String
        Return curAmount.ToString("0.0000")
    End Function

    ''' <summary>
    ''' Month and day are not zero-padded and sit between # marks: month 3, day 5 writes #3/5/
    ''' followed by the year and a closing #. No time part is written.
    ''' </summary>
    Public Shared Function SQLDate(ByVal varDate As DateTime) As String
        Return "#" & varDate.Month & "/" & varDate.Day & "/" & varDate.Year & "#"
    End Function

    ''' <summary>
    ''' Same month-first form with midnight appended, the lower bound of a whole-day range.
    ''' </summary>
    Public Shared Function SQLStartDate(ByVal varDate As DateTime) As String
        Return "#" & varDate.Month & "/" & varDate.Day & "/" & varDate.Year & " 00:00:00#"
    End Function

    ''' <summary>
    ''' Appends 23:59:59, so pairing it with SQLStartDate covers a full day to the second.
    ''' </summary>
    Public Shared Function SQLEndDate(ByVal varDate As DateTime) As String
        Return "#" & varDate.Month & "/" & varDate.Day & "/" & varDate.Year & " 23:59:59#"
    End Function

    ''' <summary>
    ''' Quoted year-month-day text with a four-digit year and two-digit month and day, so month 3,
    ''' day 5 gives -03-05 after the year. Day Mod 1000 leaves any day of month unchanged.
    ''' </summary>
    Public Shared Function MYOBSQLStartDate(ByVal varDate As DateTime) As String
        Return "'" & varDate.Year.ToString("0000") & "-" & varDate.Month.ToString("00") & "-" & (varDate.Day Mod 1000).ToString("00") & "'"
    End Function

    ''' <summary>
    ''' Builds the same text as the start variant above; no end-of-day time is added.
    ''' </summary>
    Public Shared Function MYOBSQLEndDate(ByVal varDate As DateTime) As String
        Return "'" & varDate.Year.ToString("0000") & "-" & varDate.Month.ToString("00") & "-" & (varDate.Day Mod 1000).ToString("00") & "'"
    End Function

    ''' <summary>
    ''' MM/dd/yyyy with 24-hour time between # marks, so a value at 3 PM writes 15:00:00.
    ''' </summary>
    Public Shared Function SQLDateTime(ByVal varValue As DateTime) As String
        Return "#" & varValue.ToString("MM/dd/yyyy HH:mm:ss") & "#"
    End Function

    ''' <summary>
    ''' DateTime.MinValue, the value of an unset DateTime, becomes an unquoted NULL. Other dates get
    ''' unpadded parts and a fixed noon time, so month 3, day 5 yields -3-5 12:00:00 after the year.
    ''' </summary>
    Public Shared Function SQLServerDate(ByVal varDate As DateTime) As String
        If varDate.Equals(DateTime.MinValue) Then
            Return "NULL"
        End If
        Return "'" & varDate.Year & "-" & varDate.Month & "-" & varDate.Day & " 12:00:00'"
    End Function

    ''' <summary>
    ''' Zero-padded year-month-day with 24-hour time inside single quotes; seconds are the finest
    ''' part kept.
    ''' </summary>
    Public Shared Function SQLServerDateTime(ByVal varValue As DateTime) As String
        Return "'" & varValue.ToString("yyyy-MM-dd HH:mm:ss") & "'"
    End Function

    ''' <summary>
    ''' Keeps only the date and appends midnight, the start of a whole-day range.
    ''' </summary>
    Public Shared Function SQLServerStartDateTime(ByVal varValue As DateTime) As String
        Return "'" & varValue.ToString("yyyy-MM-dd") & " 00:00:00'"
    End Function

    ''' <summary>
    ''' Appends 23:59:59 as the inclusive end of the same day.
    ''' </summary>
    Public Shared Function SQLServerEndDateTime(ByVal varValue As DateTime) As String
        Return "'" & varValue.ToString("yyyy-MM-dd") & " 23:59:59'"
    End Function

    ''' <summary>
    ''' Unquoted, for passing as a parameter value rather than splicing into SQL text; the date-only
    ''' variant below follows the same rule.
    ''' </summary>
    Public Shared Function SQLServerParameterDateTime(ByVal varValue As DateTime) As String
        Return varValue.ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    Public Shared Function SQLServerParameterDate(ByVal varValue As DateTime) As String
        Return varValue.ToString("yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' Guid.ToString gives the hyphenated form without braces, which is wrapped in a CAST to the
    ''' unique-identifier type.
    ''' </summary>
    Public Shared Function SQLServerGUID(ByVal varValue As Guid) As String
        Return "CAST('" & varValue.ToString() & "' AS UNIQUEIDENTIFIER)"
    End Function

    Public Shared Function SQLInt32(ByVal value As Int32) As String
        Return value.ToString("0")
    End Function

    ''' <summary>
    ''' Nothing, DBNull and unconvertible values become "" through SafeString before the String
    ''' overload quotes them.
    ''' </summary>
    Public Shared Function SQLString(ByVal value As Object, Optional ByVal intLength As Int32 = 0) As String
        Return SQLString(SafeString(value, ""), intLength)
    End Function

    ''' <summary>
    ''' Nothing gives ''. Otherwise the text is trimmed, cut to intLength when that is positive, and
    ''' its single quotes are doubled. Truncation comes first, so the escaped result can be longer:
    ''' "it's" with length 3 becomes "it'" and then 'it'''.
    ''' </summary>
    Public Shared Function SQLString(ByVal value As String, Optional ByVal intLength As Int32 = 0) As String
        If value Is Nothing Then
            value = ""
        Else
            value = value.Trim()
            If intLength > 0 And value.Length > intLength Then
                value = TruncateString(value, intLength)
            End If
        End If
        Return "'" & value.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Quotes each separator-delimited item with SQLString, so "a, b" gives 'a','b', and blank
    ''' input gives ''. If splitting fails, as with Nothing, the input is returned unquoted.
    ''' </summary>
    Public Shared Function SQLStringArray(ByVal value As String, Optional ByVal seperator As String = ",") As String
        Try
            Dim ans As String
            Dim values() As String
            Dim item As String
            ans = ""
            values = SafeSplit(value, seperator)
            For Each item In values
                If ans.Length > 0 Then ans += seperator
                ans += SQLString(item, 0)
            Next
            Return ans
        Catch ex As Exception
            Return value
        End Try
    End Function

    ''' <summary>
    ''' CType on a Boolean gives the text "True" or "False".
    ''' </summary>
    Public Shared Function SQLBoolean(ByVal value As Boolean) As String
        Return CType(value, String)
    End Function

    ''' <summary>
    ''' Gives "1" or "0" instead of words.
    ''' </summary>
    Public Shared Function SQLServerBoolean(ByVal value As Boolean) As String
        If value Then Return "1" Else Return "0"
    End Function

    ''' <summary>
    ''' Trims and truncates first, then turns CR, LF and tab into spaces, deletes every other
    ''' character below code 32 and doubles single quotes. The removals come after truncation and
    ''' can make the text shorter. A Nothing value is not handled and throws.
    ''' </summary>
    Public Shared Function MYOBSQLString(ByVal value As String, Optional ByVal lngLength As Int32 = 0) As String
        value = value.Trim()
        If lngLength > 0 And value.Length > lngLength Then
            value = TruncateString(value, lngLength)
        End If

        value = value.Replace(vbCr, " ")
        value = value.Replace(vbLf, " ")
        value = value.Replace(vbTab, " ")

        ' CR, LF and tab are already spaces by now, so this loop only strips the remaining control
        ' characters.
        For intCount As Int16 = 0 To 31 Step 1
            value = value.Replace(Chr(intCount), "")
        Next

        Return "'" & value.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Strings at or under the limit come back unchanged; longer ones keep their first lngLength
    ''' characters.
    ''' </summary>
    Public Shared Function TruncateString(ByVal value As String, ByVal lngLength As Int32) As String
        If value.Length > lngLength Then
            value = value.Substring(0, lngLength)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Splits on commas, cleans each item with the single-code cleaner below, drops items that come
    ''' back empty and joins the rest with ", ". For example "1-1100, Cash, 2-2000" gives "1-1100,
    ''' 2-2000".
    ''' </summary>
    Public Shared Function CleanMYOBAccounts(ByVal value As String) As String

        On Error Resume Next

        Dim strAnswer As String
        Dim obj As String()
        Dim value1 As String
        Dim value2 As String


        strAnswer = ""
        obj = SafeSplit(value, ",")
        For Each value1 In obj

            value2 = CleanMYOBAccount(value1)
            If value2.Length > 0 Then
                If strAnswer.Length > 0 Then strAnswer += ", "
                strAnswer += value2
            End If
        Next
        Return strAnswer
    End Function

    ''' <summary>
    ''' Trims and removes line breaks, keeps at most the first six characters, and returns "" unless
    ''' what remains is only digits and hyphens.
    ''' </summary>
    Public Shared Function CleanMYOBAccount(ByVal value As String) As String

        On Error Resume Next

        Dim strAnswer As String
        Dim strCharacter As String
        Dim lngIndex As Integer
        Dim bolValid As Boolean
        strAnswer = value
        strAnswer = strAnswer.Trim()
        strAnswer = strAnswer.Replace(vbCrLf, "")
        strAnswer = strAnswer.Replace(vbLf, "")
        strAnswer = strAnswer.Replace(vbCr, "")

        ' Under Resume Next this Substring fails on values shorter than six characters and is
        ' skipped, so short codes such as "1-100" are kept whole.
        strAnswer = strAnswer.Substring(0, 6)
        strAnswer = strAnswer.Trim()
        bolValid = True

        ' Any character outside the digit-and-hyphen set clears the result. An empty input never
        ' enters the loop and stays "".
        For lngIndex = 0 To strAnswer.Length - 1
            strCharacter = strAnswer.Substring(lngIndex, 1)
            If "0123456789-".IndexOf(strCharacter) < 0 Then
                bolValid = False
            End If

            If Not bolValid Then Exit For
        Next

        If Not bolValid Then strAnswer = ""

        Return strAnswer
    End Function

#End Region

#Region " Version "

    ''' <summary>
    ''' Returns -1, 0 or 1. Dot-separated parts are compared in order: numeric parts by value, so
    ''' "1.10" is greater than "1.9", and others as case-insensitive text. The first differing part
    ''' decides. If all shared parts match, the version with more parts is greater, so "1.2" is less
    ''' than "1.2.0". Any exception, such as a Nothing argument, gives 0.
    ''' </summary>
    Public Shared Function CompareVersionString(ByVal strVersion1 As String, ByVal strVersion2 As String) As Integer
        Dim aryVersion1 As String()
        Dim aryVersion2 As String()
        Dim strValue1 As String
        Dim strValue2 As String
        Dim douValue1 As Double
        Dim douValue2 As Double

        Dim lngIndex As Integer
        Dim lngStart1 As Integer
        Dim lngEnd1 As Integer
        Dim lngCount1 As Integer
        Dim lngStart2 As Integer
        Dim lngEnd2 As Integer
        Dim lngCount2 As Integer
        Dim lngMinCount As Integer
        Dim eReturnValue As Integer

        Try
            aryVersion1 = SafeSplit(strVersion1, ".")
            aryVersion2 = SafeSplit(strVersion2, ".")
            ' Bounds are read from each array, so the index arithmetic below works from whatever
            ' lower bound each array has.
            lngStart1 = aryVersion1.GetLowerBound(0)
            lngEnd1 = aryVersion1.GetUpperBound(0)
            lngStart2 = aryVersion2.GetLowerBound(0)
            lngEnd2 = aryVersion2.GetUpperBound(0)
            lngCount1 = lngEnd1 - lngStart1 + 1
            lngCount2 = lngEnd2 - lngStart2 + 1
            lngMinCount = lngCount1
            If lngCount1 < lngCount2 Then
                lngMinCount = lngCount1
            Else
                lngMinCount = lngCount2
            End If
            eReturnValue = 0

            ' lngIndex counts from 1, offset by each array's lower bound, and covers only the
            ' parts both versions share.
            For lngIndex = 1 To lngMinCount
                strValue1 = aryVersion1(lngIndex + lngStart1 - 1)
                strValue2 = aryVersion2(lngIndex + lngStart2 - 1)
                If IsNumeric(strValue1) And IsNumeric(strValue2) Then
                    douValue1 = SafeDouble(strValue1)
                    douValue2 = SafeDouble(strValue2)
                    If douValue1 < douValue2 Then
                        eReturnValue = -1
                    ElseIf douValue2 < douValue1 Then
                        eReturnValue = 1
                    Else
                        eReturnValue = 0
                    End If
                Else
                    If strValue1 < strValue2 Then
                        eReturnValue = -1
                    ElseIf strValue2 < strValue1 Then
                        eReturnValue = 1
                    Else
                        eReturnValue = 0
                    End If
                End If
                If eReturnValue <> 0 Then Exit For
            Next

            ' All shared parts are equal here, so the part count breaks the tie.
            If eReturnValue = 0 Then
                If lngCount1 < lngCount2 Then
                    eReturnValue = -1
                ElseIf lngCount2 < lngCount1 Then
                    eReturnValue = 1
                Else
                    eReturnValue = 0
                End If
            End If

            Return eReturnValue
        Catch ex As Exception
            Return 0
        End Try

    End Function

#End Region

#Region " URL Methods "

    ''' <summary>
    ''' String.Compare with ignoreCase True does a culture-aware, case-insensitive prefix match. An
    ''' empty prefix matches any string, and a prefix longer than the source returns False before
    ''' Substring is called.
    ''' </summary>
    Public Shared Function StringBeginsWith(ByVal strSource As String, ByVal strPrefix As String) As Boolean

        Dim intPrefixLength As Integer

        intPrefixLength = strPrefix.Length

        If intPrefixLength <= strSource.Length Then
            Return (String.Compare(strSource.Substring(0, intPrefixLength), strPrefix, True) = 0)
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Int floors the OLE Automation date value, discarding the time-of-day fraction to leave a
    ''' whole day count.
    ''' </summary>
    Public Shared Function DateToInt32(ByVal varDate As DateTime) As Int32
        Return CType(Int(varDate.ToOADate), Int32)
    End Function

    ''' <summary>
    ''' Returns the text after the first @, or the whole string when there is none, since IndexOf's
    ''' -1 plus 1 makes Substring start at 0. A domain matching any entry in the built-in list,
    ''' compared case-insensitively, returns "". Nothing or blank input also gives "".
    ''' </summary>
    Public Shared Function ParseDomainFromEmail(ByVal strEmail As String) As String

        Dim intIndex As Integer
        Dim strDomain As String
        Dim aryDisposableEmailDomains As String() = { _
                "aapt.net.au", _
                "bigpond.com", _
                "bigpond.net.au", _
                "chariot.net.au", _
                "gmail.com", _
                "hotmail.com", _
                "icloud.com", _
                "iinet.net.au", _
                "live.com", _
                "live.com.au", _
                "optusnet.com.au", _
                "outlook.com", _
                "outlook.com.au", _
                "westnet.com.au", _
                "yahoo.com", _
                "yahoo.com.au", _
                "yahoo.co.nz", _
                "y7mail.com" _
                }
        Dim strItem As String

        Try

            If Not strEmail Is Nothing AndAlso strEmail.Length > 0 Then
                intIndex = strEmail.IndexOf("@")
                strDomain = strEmail.Substring(intIndex + 1)
            Else
                strDomain = ""
            End If

            For Each strItem In aryDisposableEmailDomains
                If String.Compare(strDomain, strItem, True) = 0 Then
                    strDomain = ""
                    Exit For
                End If
            Next


        Catch ex As Exception
            strDomain = ""
        End Try

        Return strDomain
    End Function

    Public Shared Function GetBaseURL(ByVal strURL As String) As String

        Dim intStart As Integer = 0
        Dim intEnd As Integer = 0
        Dim strValue As String = ""

        intStart = strURL.IndexOf("://")

        If intStart > 0 Then intStart = intStart + 3
        If intStart < 0 Then intStart = 0


        ' intEnd is still 0 here, so the slash search always runs. The query-mark search runs only
        ' when no slash follows the start.
        If intEnd <= 0 Then
            intEnd = strURL.IndexOf("/", intStart)
        End If

        If intEnd <= 0 Then
            intEnd = strURL.IndexOf("?", intStart)
        End If

        ' Returns the scheme and host up to the first "/" or "?" after them. With neither present,
        ' a URL with a scheme is all base.
        If intEnd > 0 Then
            strValue = strURL.Substring(0, intEnd)
        ElseIf intStart > 0 Then
            strValue = strURL
        End If

        Return strValue

    End Function

    Public Shared Function AppendUrl(ByVal strBaseURL As String, ByVal strSecondURL As String) As String
        Dim strAnswer As String = ""

        If Not strSecondURL Is Nothing AndAlso strSecondURL.Length > 0 Then
            If strSecondURL.Substring(0, 1) = "~" OrElse _
                strSecondURL.Substring(0, 1) = "/" OrElse _
                strSecondURL.Substring(0, 1) = "\" Then
                strAnswer = strBaseURL + strSecondURL.Substring(1)
            Else
                strAnswer = strBaseURL + strSecondURL
            End If
        Else
            strAnswer = strBaseURL
        End If

        Return strAnswer

    End Function

    ''' <summary>
    ''' Returns the text before the first @. Input with no @ gives "", and a Nothing argument is
    ''' caught and also gives "".
    ''' </summary>
    Public Shared Function GetUserNameFromEmail(ByVal strEmail As String) As String

        Dim intIndex As Integer = 0
        Dim strUsername As String = ""

        Try
            intIndex = strEmail.IndexOf("@")
            If intIndex >= 0 Then
                strUsername = strEmail.Substring(0, intIndex)
            Else
                strUsername = ""
            End If
        Catch ex As Exception
            strUsername = ""
        End Try

        Return strUsername
    End Function

    ''' <summary>
    ''' Builds a datetime'...' literal with a literal T between date and time and milliseconds after
    ''' an escaped dot, giving the shape datetime'yyyy-MM-ddTHH:mm:ss.fff'. The builder grows past
    ''' its initial capacity as needed.
    ''' </summary>
    Public Shared Function GALTAREXFilterDateTime(ByVal objDate As DateTime) As String
        Dim builder As New System.Text.StringBuilder(30)

        builder.Append("datetime'")
        builder.Append(objDate.ToString("yyyy-MM-dd\THH:mm:ss\.fff"))
        builder.Append("'")

        Return builder.ToString
    End Function

    ''' <summary>
    ''' Same literal with the time fixed at midnight, so only the date part of objDate is used.
    ''' </summary>
    Public Shared Function GALTAREXFilterStartDateTime(ByVal objDate As DateTime) As String
        Dim builder As New System.Text.StringBuilder(30)

        builder.Append("datetime'")
        builder.Append(objDate.ToString("yyyy-MM-dd"))
        builder.Append("T00:00:00'")

        Return builder.ToString
    End Function

    ''' <summary>
    ''' Fixes the time at 23:59:59 as the inclusive end of the day; no milliseconds are written.
    ''' </summary>
    Public Shared Function GALTAREXFilterEndDateTime(ByVal objDate As DateTime) As String
        Dim builder As New System.Text.StringBuilder(30)

        builder.Append("datetime'")
        builder.Append(objDate.ToString("yyyy-MM-dd"))
        builder.Append("T23:59:59'")

        Return builder.ToString
    End Function

    ''' <summary>
    ''' Escapes angle brackets so they display as text, then turns each CR LF pair into &lt;br
    ''' /&gt;. The bracket replacements must run first, or the inserted tag would be escaped too.
    ''' Nothing or empty input gives "".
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

#End Region

End Class
