Imports System.Text

Public NotInheritable Class ValidationWrapper
    'static class
    Private Sub New()
        MyBase.New()
    End Sub

#Region " Datatype Validation Routines "
    ''' <summary>
    ''' Returns true if the passed value is a string and has a length of less than or equal to 0.
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsEmpty(ByVal varValue As Object) As Boolean
        ' Only String input can be empty. Nothing and DBNull both return False.
        If TypeOf (varValue) Is String AndAlso varValue.ToString.Length = 0 Then
            IsEmpty = True
        Else
            IsEmpty = False
        End If
    End Function

    Public Shared Function IsNull(ByVal varValue As Object) As Boolean
        ' Only DBNull counts. Nothing returns False.
        IsNull = IsDBNull(varValue)
    End Function

    ''' <summary>
    ''' Replaces single quote in string passed to it, avoiding any need to handle the errors
    ''' raised by SQL statements as a result of passing invalid singlequotes at runtime
    ''' </summary>
    ''' <param name="varRange"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeRange(ByVal varRange As String) As String
        On Error Resume Next
        ' Doubling single quotes keeps them literal inside a quoted SQL string. If the value is
        ' Nothing, the error is skipped and Nothing is returned.
        SafeRange = varRange.Replace("'", "''")
        On Error GoTo 0
    End Function

    ''' <summary>
    ''' Tries to convert the object it is passed to a double
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <param name="dblDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeDouble(ByVal varValue As Object, Optional ByVal dblDefault As Double = 0) As Double
        Dim stringDbl As String

        Try
            ' Nothing, an empty string and DBNull all give dblDefault. Anything CDbl rejects also
            ' does.
            If varValue Is Nothing Then
                SafeDouble = dblDefault
            ElseIf ValidationWrapper.IsEmpty(varValue) = True Then
                SafeDouble = dblDefault
            ElseIf ValidationWrapper.IsNull(varValue) = True Then
                SafeDouble = dblDefault
            Else
                If TypeOf varValue Is String Then
                    stringDbl = varValue.ToString
                    ' A percent sign is removed, not scaled, so "12.5 %" gives 12.5, not 0.125.
                    If stringDbl.IndexOf("%") >= 0 Then
                        stringDbl = stringDbl.Replace("%", "").Trim
                    End If
                    SafeDouble = CDbl(stringDbl)
                Else
                    SafeDouble = CDbl(varValue)
                End If
            End If
        Catch ex As Exception
            SafeDouble = dblDefault
        End Try
    End Function

    ''' <summary>
    ''' Tries to convert the object passed to it to a decimal
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <param name="varDefault"></param>
    ''' <returns></returns>
    ''' <remarks>Handles Decimal nullable case</remarks>
    Public Shared Function SafeDecimal(ByVal varValue As Object, Optional ByVal varDefault As Decimal = 0) As Decimal
        Try

            ' Nothing passes both tests because it is neither DBNull nor a String, and
            ' CDec(Nothing) gives 0, so Nothing returns 0 rather than varDefault. Unlike
            ' SafeDouble, a "%" sign is not stripped here and makes the conversion fail.
            If Not ValidationWrapper.IsNull(varValue) And Not ValidationWrapper.IsEmpty(varValue) Then
                SafeDecimal = CDec(varValue)
            Else
                SafeDecimal = varDefault

            End If

        Catch ex As Exception
            SafeDecimal = varDefault
        End Try
    End Function

    Public Shared Function SafeCurrencyConvert(ByVal dblValue As Double, ByVal dblRate As Double) As Double

        Try
            If dblValue <> 0 Then
                ' A rate of 0 or 1 returns the value unchanged, which also avoids dividing by
                ' zero. For example, 100 at a rate of 0.5 gives 200.
                If dblRate <> 0 And dblRate <> 1 Then
                    'Formerly we had a concept of Currency Convert and Uncurrency Convert, the former was to turn a value
                    ' in a foreign currency into our local currency, ie. in Somalia where 1 US$ = 20,000 SOS, by dividing
                    ' the SOS score by 0.00005 you'd turn it into US$ so that the profit and other values could be consistent
                    ' This is now standard, so the function SafeCurrencyConvert, though named is meant to convert a value
                    ' RecordSetFromDB with a certain currency rate into its base value, ie. divide the SOS score by 0.00005
                    ' and SafeUnCurrencyConvert is used to convert a value back to its native currency (not used currently)
                    SafeCurrencyConvert = dblValue / dblRate
                Else
                    SafeCurrencyConvert = dblValue
                End If
            Else
                SafeCurrencyConvert = dblValue
            End If
        Catch ex As Exception
            SafeCurrencyConvert = dblValue
        End Try
    End Function

    Public Shared Function SafeUncurrencyConvert(ByVal dblConvertedValue As Double, ByVal dblRate As Double) As Double
        Try
            If dblConvertedValue <> 0 Then
                ' This is the inverse of SafeCurrencyConvert for any rate other than 0 and 1: 200
                ' at a rate of 0.5 gives back 100.
                If dblRate <> 0 And dblRate <> 1 Then
                    'Formerly we had a concept of Currency Convert and Uncurrency Convert, the former was to turn a value
                    ' in a foreign currency into our local currency, ie. in Somalia where 1 US$ = 20,000 SOS, by dividing
                    ' the SOS score by 0.00005 you'd turn it into US$ so that the profit and other values could be consistent
                    ' This is now standard, so the function SafeCurrencyConvert, though named is meant to convert a value
                    ' RecordSetFromDB with a certain currency rate into its base value, ie. divide the SOS score by 0.00005
                    ' and SafeUnCurrencyConvert is used to convert a value back to its native currency (not used currently)
                    SafeUncurrencyConvert = dblConvertedValue * dblRate
                Else
                    SafeUncurrencyConvert = dblConvertedValue
                End If
            Else
                SafeUncurrencyConvert = dblConvertedValue
            End If
        Catch ex As Exception
            SafeUncurrencyConvert = dblConvertedValue
        End Try
    End Function


    ''' <summary>
    ''' Tries to convert the object passed to it to a string even if the object
    ''' is an error, empty or null.  If that is not successful returns the default
    ''' value
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <param name="strDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeString(ByVal varValue As Object, Optional ByVal strDefault As String = "") As String
        Try
            If varValue Is Nothing Then
                SafeString = strDefault
            ElseIf IsError(varValue) = True Then
                SafeString = strDefault
            ElseIf ValidationWrapper.IsNull(varValue) = True Then
                SafeString = strDefault
            Else
                ' Appending "" makes the result a String even if CStr returns Nothing.
                SafeString = CStr(varValue) & ""

            End If
        Catch ex As Exception
            SafeString = strDefault
        End Try
    End Function

    ''' <summary>
    ''' Tries to convert the object it is passed to an Integer, even if it is empty, null or
    ''' an error.  If it fails returns the default value.
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <param name="intDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeInt32(ByVal varValue As Object, Optional ByVal intDefault As Integer = 0) As Integer
        Try
            If ValidationWrapper.IsNull(varValue) = False Then
                ' Removes Spaces in a string
                ' Required when Database conversions are made between different Versions
                If TypeOf varValue Is String Then
                    varValue = varValue.ToString.Replace(" ", "")
                End If
                ' All spaces are removed first, so "1 000" converts to 1000. CInt rounds to even,
                ' so "2.5" gives 2 and "3.5" gives 4. CInt(Nothing) gives 0, not intDefault. An
                ' empty string raises and falls to intDefault.
                SafeInt32 = CInt(varValue)
            Else
                SafeInt32 = intDefault
            End If
        Catch ex As Exception
            SafeInt32 = intDefault
        End Try
    End Function

    ''' <summary>
    ''' Tries to convert a passed object it to Int16, if it is empty null or raises an error
    ''' it returns the default value
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <param name="intDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeInt16(ByVal varValue As Object, Optional ByVal intDefault As Int16 = 0) As Int16
        Try
            If ValidationWrapper.IsNull(varValue) = False Then
                ' Values outside the Int16 range raise overflow and return intDefault. Nothing
                ' converts to 0.
                SafeInt16 = CShort(varValue)
            Else
                SafeInt16 = intDefault
            End If
        Catch ex As Exception
            SafeInt16 = intDefault
        End Try
    End Function

    ''' <summary>
    ''' Tries to convert the passed object to Byte, if it is one the default value is passed back
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <param name="intDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeByte(ByVal varValue As Object, Optional ByVal intDefault As Byte = 0) As Byte
        Try
            If ValidationWrapper.IsNull(varValue) = False Then
                ' Values outside 0 to 255 raise and return intDefault.
                SafeByte = CByte(varValue)
            Else
                SafeByte = intDefault
            End If
        Catch ex As Exception
            SafeByte = intDefault
        End Try
    End Function

    ''' <summary>
    ''' Tries to convert the passed varValue to a boolean value, it also attempts to match the
    ''' passed varValue to a string like yes, ok, 1, true and convert that to a boolean
    ''' True otherwise it will try to convert the string to an integer and convert that to a
    ''' boolean.
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <param name="bolDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeBoolean(ByVal varValue As Object, Optional ByVal bolDefault As Boolean = False) As Boolean
        Dim strValue As String

        Try
            If ValidationWrapper.IsNull(varValue) = False Then
                ' Strip any spaces off the value
                If TypeOf varValue Is String Then
                    varValue = varValue.ToString.Trim
                End If

                ' Test the value against a text value
                strValue = varValue.ToString.ToUpper

                ' Return a True value
                Select Case strValue
                    ' Only string input is trimmed before matching. Other types are matched on
                    ' their ToString text as is.
                    Case "YES", "Y", "TRUE", "X"
                        SafeBoolean = True
                    ' An empty or all-blank string is read as False, not as bolDefault.
                    Case "NO", "N", "FALSE", ""
                        SafeBoolean = False
                    Case Else                                           ' try with some numeric conversions.
                        Select Case True
                            ' Any numeric text other than exactly "0" counts as True, so "0.0",
                            ' "00" and "-1" all return True. Text that is neither listed nor
                            ' numeric returns bolDefault.
                            Case IsNumeric(varValue) And strValue <> "0"
                                SafeBoolean = True
                            Case (IsNumeric(varValue) And strValue = "0")
                                SafeBoolean = False
                            Case Else
                                SafeBoolean = bolDefault

                        End Select
                End Select

            Else
                SafeBoolean = bolDefault

            End If

        Catch ex As Exception
            SafeBoolean = bolDefault

        End Try

    End Function

    ''' <summary>
    ''' Tests if the passed varValue is a boolean-like varValue
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsBoolean(ByVal varValue As Object) As Boolean
        Dim strValue As String

        Try
            If ValidationWrapper.IsNull(varValue) = False Then

                strValue = varValue.ToString.Trim.ToUpper

                ' This accepts the same spellings SafeBoolean recognises, plus any numeric text.
                If strValue = "YES" Or strValue = "NO" Or strValue = "Y" Or strValue = "N" Or strValue = "TRUE" Or strValue = "FALSE" Or strValue = "X" Or strValue = "" Or IsNumeric(strValue) Then

                    IsBoolean = True
                Else
                    IsBoolean = False
                End If
            Else
                ' DBNull counts as boolean-like because SafeBoolean maps it to its default.
                ' Nothing raises in ToString and returns False.
                IsBoolean = True
            End If

        Catch ex As Exception
            IsBoolean = False

        End Try

    End Function

    ''' <summary>
    ''' Convert a varValue to a Date, if it fails return Now()
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeDate(ByVal varValue As Object) As Date
        ' The fallback is the current moment, time included.
        Return SafeDate(varValue, Date.Now)
    End Function

    ''' <summary>
    ''' Convert a varValue to a Date, if it fails return passed date
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <param name="varDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeDate(ByVal varValue As Object, ByVal varDefault As Date) As Date
        Dim strValue As String

        Try
            If ValidationWrapper.IsNull(varValue) = False Then

                If TypeOf varValue Is String Then

                    strValue = DirectCast(varValue, String)

                    If strValue <> "0" AndAlso strValue <> "" Then
                        ' Strings are parsed with the current culture, so "03/04" depends on the
                        ' machine's date order. Unparseable text raises and returns varDefault.
                        SafeDate = DateTime.Parse(CStr(varValue))
                    Else
                        SafeDate = varDefault
                    End If
                Else
                    ' A numeric zero is treated as no date and returns varDefault.
                    If (IsNumeric(varValue)) Then
                        If (CDbl(varValue) <> 0) Then
                            SafeDate = CDate(varValue)
                        Else
                            SafeDate = varDefault
                        End If
                    Else
                        SafeDate = CDate(varValue)
                        ' This applies only to non-numeric, non-string values such as Date. Years
                        ' before 1900, including Date.MinValue, are treated as no date. String
                        ' input is not checked against 1900.
                        If (SafeDate.Year < 1900) Then
                            ' If it is less than 1900 then return the default
                            SafeDate = varDefault
                        End If
                    End If

                End If

            Else
                SafeDate = varDefault

            End If

        Catch ex As Exception
            SafeDate = varDefault

        End Try

    End Function

#End Region


#Region " String/List Manipulation "

    Public Shared Function SafeGUID(ByVal strGuid As String) As String
        Try
            If strGuid.Length > 0 Then
                ' For example, "abc" becomes "{abc}". An empty string is returned as is, and
                ' Nothing raises inside the Try and is returned unchanged.
                If strGuid.Substring(0, 1) <> "{" Then strGuid = "{" & strGuid
                If strGuid.Substring(strGuid.Length - 1, 1) <> "}" Then strGuid = strGuid & "}"
            End If
        Catch ex As Exception
        End Try
        SafeGUID = strGuid

    End Function

    Public Shared Function SafeSplitArrayList(ByVal strValue As String, ByVal strSeperator As String) As ArrayList

        Dim strIndividualItem As String

        Try
            Dim arr() As String = SafeSplit(strValue, strSeperator)

            SafeSplitArrayList = New ArrayList

            For Each strIndividualItem In arr
                ' Input order, duplicates and blank items are kept. Empty input gives a list
                ' holding one "".
                strIndividualItem = strIndividualItem.Trim
                SafeSplitArrayList.Add(strIndividualItem)

            Next

        Catch ex As Exception
            SafeSplitArrayList = New ArrayList

        End Try
    End Function

    Public Shared Function SafeSplitSortedList(ByVal strValue As String, ByVal strSeperator As String) As SortedList

        Dim strIndividualItem As String

        Try
            Dim arr() As String = SafeSplit(strValue, strSeperator)

            SafeSplitSortedList = New SortedList

            For Each strIndividualItem In arr
                strIndividualItem = strIndividualItem.Trim
                ' Duplicates after trimming are kept once. Keys come back in sorted order, not
                ' input order.
                If Not SafeSplitSortedList.ContainsKey(strIndividualItem) Then
                    SafeSplitSortedList.Add(strIndividualItem, strIndividualItem)
                End If
            Next

        Catch ex As Exception
            ' very unlikely to occur but we should take attempt to avoid such a scenario
            SafeSplitSortedList = New SortedList

        End Try
    End Function

    Public Shared Function SafeSplit(ByVal strValue As String, ByVal strSeperator As String) As String()


        If strValue.Length > 0 Then

            If strValue.Contains(strSeperator) Then
                ' Contains tests the whole separator, but Split uses only its first character. A
                ' multi-character separator therefore splits on its first character alone.
                SafeSplit = strValue.Split(CChar(strSeperator))
            Else
                Dim x(0) As String
                x(0) = strValue
                SafeSplit = x
            End If

        Else

            Dim x(0) As String
            x(0) = ""
            SafeSplit = x

        End If

    End Function

    ''' <summary>
    ''' Accesses the passed array at index and tries to convert it into
    ''' a string, returning an empty string if an error is raised
    ''' </summary>
    ''' <param name="TheArray"></param>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SafeElement(ByVal TheArray As Object(), ByVal index As Integer) As String
        Try
            ' An out-of-range index returns "". A Nothing element is passed through CStr and is
            ' not turned into "".
            SafeElement = CStr(TheArray(index))
        Catch ex As Exception
            SafeElement = ""
        End Try
    End Function

    ''' <summary>
    ''' Excludes items in a comma delimited list of strings
    ''' </summary>
    ''' <param name="strSource">Comma delimited string from which the values will be excluded</param>
    ''' <param name="strExclude">Comma delimited list of the values to be excluded</param>
    ''' <param name="strDelimiter"></param>
    ''' <returns></returns>
    ''' <remarks>This function is not especially fast or efficient, and I doubt there is
    ''' a better way - 4/12/2007, if it was faster I wouldn't be rewriting it.</remarks>
    Public Shared Function ExcludeFromList(ByVal strSource As String, ByVal strExclude As String, Optional ByVal strDelimiter As String = ",") As String
        On Error Resume Next
        Dim sourceSplit() As String = SafeSplit(strSource, strDelimiter)
        Dim excludeSplit() As String = SafeSplit(strExclude, strDelimiter)
        Dim source As String
        Dim exclude As String
        Dim mySortedList As New SortedList
        Dim key As String
        Dim strOutput As String

        ' Removes excludes using a sorted list

        For Each source In sourceSplit
            ' Add raises on a duplicate key and Resume Next skips it, so repeated items collapse
            ' to one. The output follows SortedList key order, not source order. For example, ("b,
            ' a, c, a", "c") gives "a,b".
            mySortedList.Add(source.Trim(), source.Trim())
        Next

        For Each exclude In excludeSplit
            ' Removing a key that is not present does nothing, so excludes missing from the source
            ' are ignored.
            mySortedList.Remove(exclude.Trim())
        Next

        strOutput = ""

        'Stringbuilder would be faster but we cannot be guaranteed that we are 2.0 framework

        For Each key In mySortedList.Keys
            If strOutput.Length > 0 Then
                strOutput = strOutput & strDelimiter
            End If

            strOutput = strOutput & key

        Next

        Return strOutput

    End Function


    ''' <summary>
    ''' Returns 'X' if passed 1, the empty string if passed 2, and the empty string if passed anything else.
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SelectionValue(ByVal index As Integer) As String
        Select Case index
            Case 1
                ' "X" and "" are the values SafeBoolean reads as True and False.
                Return "X"

            Case 2
                Return ""

            Case Else
                Return ""

        End Select
    End Function

    ''' <summary>
    ''' Returns the passed object
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function StaticValue(ByVal value As Object) As Object
        On Error Resume Next
        Return value
    End Function

    ''' <summary>
    ''' Returns True if the varArray is empty, Also returns True on failure.
    ''' </summary>
    ''' <param name="varArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsArrayEmpty(ByVal varArray() As Object) As Boolean
        Try
            IsArrayEmpty = True
            ' An array is never a String, so IsEmpty is always False here. A zero-length array has
            ' an upper bound below its lower bound, and Nothing raises, so both return True.
            If IsEmpty(varArray) = False Then
                If varArray.GetLowerBound(0) <= varArray.GetUpperBound(0) Then
                    IsArrayEmpty = False
                End If
            End If


        Catch ex As Exception
            IsArrayEmpty = True
        End Try

    End Function

    ''' <summary>
    ''' Convenience function to check if two dates are equal, Will return false on failure.
    ''' </summary>
    ''' <param name="varDate1"></param>
    ''' <param name="varDate2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsDateEqual(ByVal varDate1 As DateTime, ByVal varDate2 As DateTime) As Boolean
        Try
            ' Compares only the calendar day, month and year. The time of day is ignored.
            If varDate1.Day = varDate2.Day And varDate1.Month = varDate2.Month And varDate1.Year = varDate2.Year Then
                IsDateEqual = True
            Else
                IsDateEqual = False
            End If
        Catch ex As Exception
            IsDateEqual = False
        End Try

    End Function
    ''' <summary>
    ''' Convenience function to check if first string begins with the second string, Will return false on failure.
    ''' </summary>
    ''' <param name="strString"></param>
    ''' <param name="strStart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsStringStartEqual(ByVal strString As String, ByVal strStart As String) As Boolean
        ' No Try here: a Nothing argument raises to the caller. The comparison is case-sensitive,
        ' unlike StringBeginsWith.
        Dim lngLongStr As Integer = strString.Length
        Dim lngLongStart As Integer = strStart.Length

        If lngLongStr >= lngLongStart Then
            If strString.Substring(0, lngLongStart) = strStart Then
                IsStringStartEqual = True
            Else
                IsStringStartEqual = False
            End If
        Else
            IsStringStartEqual = False
        End If
    End Function

#End Region

#Region " Bitwise Mask Methods "

    Public Shared Function GetBit(ByVal intBits As Int32, ByVal intBit As Int32) As Boolean

        ' intBit is a mask. The result is True only when every bit in it is set: GetBit(6, 2) is
        ' True and GetBit(6, 3) is False. A mask of 0 always gives True.
        Return ((intBits And intBit) = intBit)

    End Function

    Public Shared Function SetBit(ByVal intBits As Int32, ByVal intBit As Int32, ByVal value As Boolean) As Int32

        If value = True Then
            intBits = intBits Or intBit
        Else
            ' Clears every bit in the mask. For example, SetBit(7, 3, False) gives 4.
            intBits = intBits And Not intBit
        End If

        Return intBits

    End Function
#End Region

#Region " SendText Methods "
    Public Shared Function SafeSendKeysText(ByVal strText As String) As String
        ' works with .net 2
        Dim x As Integer = 0
        Dim buff As String = ""
        Dim test As String = ""
        For x = 0 To strText.Length - 1
            test = strText.Substring(x, 1)
            Select Case test
                Case "+"
                    ' These characters are special to SendKeys and are sent literally when wrapped
                    ' in braces. For example, "50%" becomes "50{%}", and braces are sent as "{{}"
                    ' and "{}}".
                    test = "{+}"

                Case "^"
                    test = "{^}"

                Case "%"
                    test = "{%}"

                Case "("
                    test = "{(}"

                Case ")"
                    test = "{)}"

                Case "["
                    test = "{[}"

                Case "]"
                    test = "{]}"

                Case "{"
                    test = "{{}"

                Case "}"
                    test = "{}}"

                Case "~"
                    test = "{~}"

                Case Else
                    test = test

            End Select

            buff = buff & test
        Next x
        Return buff
    End Function
#End Region

#Region " SQL Parameter Methods "

    Public Shared Function SQLLong(ByVal intLong As Integer) As String
        Return intLong.ToString("0")
    End Function

    Public Shared Function SQLDouble(ByVal dblDouble As Double) As String
        ' The value is fixed to four decimals with rounding, so 1.23456 gives "1.2346". The
        ' decimal separator comes from the current culture.
        Return dblDouble.ToString("0.0000")
    End Function

    ''' <summary>
    ''' Converts a decimal into a SQL-usable string.  This doesn't ensure that the value is
    ''' correct or valid from a BankStatement perspective, just that it won't generate a SQL error.
    ''' </summary>
    ''' <param name="curAmount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SQLDecimal(ByVal curAmount As Decimal) As String
        ' The value is rounded to four decimals. The decimal separator comes from the current
        ' culture.
        Return curAmount.ToString("0.0000")
    End Function

    Public Shared Function SQLDate(ByVal varDate As Date) As String
        ' The literal is in month/day/year order inside # delimiters, without zero padding, and
        ' has no time part.
        Return "#" & varDate.Month & "/" & varDate.Day & "/" & varDate.Year & "#"
    End Function

    ''' <summary>
    ''' Returns the passed date formatted as #mm/dd/yyyy 00:00:00#
    ''' </summary>
    ''' <param name="varDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SQLStartDate(ByVal varDate As Date) As String
        Return "#" & varDate.Month & "/" & varDate.Day & "/" & varDate.Year & " 00:00:00#"
    End Function

    ''' <summary>
    ''' Returns the passed date formatted as #mm/dd/yyyy 23:59:59#
    ''' </summary>
    ''' <param name="varDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SQLEndDate(ByVal varDate As Date) As String
        ' A time later than 23:59:59.000 on that day falls outside this bound.
        Return "#" & varDate.Month & "/" & varDate.Day & "/" & varDate.Year & " 23:59:59#"

    End Function
    Public Shared Function MYOBSQLStartDate(ByVal varDate As Date) As String
        ' Day is at most 31, so Mod 1000 never changes it. The text is date-only, in the form
        ' 'yyyy-MM-dd'.
        Return "'" & varDate.Year.ToString("0000") & "-" & varDate.Month.ToString("00") & "-" & (varDate.Day Mod 1000).ToString("00") & "'"
    End Function

    Public Shared Function MYOBSQLEndDate(ByVal varDate As Date) As String
        ' Produces exactly the same text as MYOBSQLStartDate, a date with no time part.
        Return "'" & varDate.Year.ToString("0000") & "-" & varDate.Month.ToString("00") & "-" & (varDate.Day Mod 1000).ToString("00") & "'"
    End Function

    ''' <summary>
    ''' Returns the passed date formatted as mm/dd/yy hh:mm:ss
    ''' </summary>
    ''' <param name="varValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SQLDateTime(ByVal varValue As Date) As String
        ' In a .NET custom format, "/" and ":" are replaced by the current culture's date and time
        ' separators, so the text can differ between machines. The output uses a 24-hour clock and
        ' a four-digit year.
        Return "#" & varValue.ToString("MM/dd/yyyy HH:mm:ss") & "#"
    End Function

    Public Shared Function SQLServerDate(ByVal varDate As Date) As String
        If varDate.Equals(Date.MinValue) Then
            Return "NULL"
        Else
            ' Date.MinValue becomes an unquoted NULL. Other dates are not zero-padded (month 2,
            ' day 3 gives -2-3) and always carry a fixed 12:00:00 time.
            Return "'" & varDate.Year & "-" & varDate.Month & "-" & varDate.Day & " 12:00:00'"
        End If
    End Function

    Public Shared Function SQLServerDateTime(ByVal varValue As Date) As String
        Return "'" & varValue.ToString("yyyy-MM-dd HH:mm:ss") & "'"
    End Function

    Public Shared Function SQLServerStartDateTime(ByVal varValue As Date) As String
        Return "'" & varValue.ToString("yyyy-MM-dd") & " 00:00:00'"
    End Function

    Public Shared Function SQLServerEndDateTime(ByVal varValue As Date) As String
        Return "'" & varValue.ToString("yyyy-MM-dd") & " 23:59:59'"
    End Function

    Public Shared Function SQLServerParameterDateTime(ByVal varValue As Date) As String
        Return varValue.ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    Public Shared Function SQLServerParameterDate(ByVal varValue As Date) As String
        Return varValue.ToString("yyyy-MM-dd")
    End Function

    Public Shared Function SQLServerGUID(ByVal varValue As Guid) As String
        ' The Guid is written in its default hyphenated form and cast on the server side.
        Return "CAST('" + varValue.ToString + "' AS UNIQUEIDENTIFIER)"
    End Function

    Public Shared Function SQLInt32(ByVal value As Integer) As String
        Return value.ToString("0")
    End Function

    ''' <summary>
    ''' Tries to convert the passed value to a string and then standardise any single
    ''' quotes in it, by escaping them, truncates the string if it exceeds lngLength
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="intLength"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SQLString(ByVal value As Object, Optional ByVal intLength As Integer = 0) As String
        ' The argument is typed String after SafeString, so this calls the String overload rather
        ' than itself. Nothing and DBNull come out as '' (an empty quoted string), never as NULL.
        Return SQLString(SafeString(value, ""), intLength)
    End Function

    ''' <summary>
    ''' Takes a string and standardises the single quotes in it by escaping them, truncates
    ''' the string if it exceeds lngLength
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="intLength"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SQLString(ByVal value As String, Optional ByVal intLength As Integer = 0) As String


        If value Is Nothing Then
            value = ""
        Else
            value = value.Trim
            If intLength > 0 And value.Length > intLength Then
                value = TruncateString(value, intLength)
            End If
        End If

        ' The length limit is applied before quotes are doubled, so the escaped text can be longer
        ' than intLength. For example, "ab'cd" with a limit of 3 becomes ab' and then 'ab'''.
        ' Whitespace is trimmed before truncating, so the limit counts trimmed characters.
        Return "'" & value.Replace("'", "''") & "'"


    End Function

    ''' <summary>
    ''' Calls SQLString to convert a string array to SQL compatibility
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="seperator"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SQLStringArray(ByVal value As String, Optional ByVal seperator As String = ",") As String
        Dim strtemp As String
        Dim piece As String

        Try
            strtemp = ""
            Dim stringarray() As String = ValidationWrapper.SafeSplit(value, seperator)

            For Each piece In stringarray
                If strtemp.Length > 0 Then
                    strtemp = strtemp & seperator
                End If

                ' Each piece is trimmed and quoted separately. For example, "a, b" gives 'a','b'.
                strtemp = strtemp & SQLString(piece)
            Next piece
        Catch ex As Exception
            strtemp = value
        End Try

        Return strtemp

    End Function


    Public Shared Function SQLBoolean(ByVal value As Boolean) As String
        'Takes a Boolean value and converts it into SQL and VBA compatible true or false
        Return CStr((value))       'Here we obey the convention of using the local system
    End Function

    Public Shared Function SQLServerBoolean(ByVal value As Boolean) As String

        If value = True Then
            Return "1"

        Else
            Return "0"

        End If

    End Function

    Public Shared Function MYOBSQLString(ByVal value As String, Optional ByVal lngLength As Integer = 0) As String
        'Takes a string and standardises the single quotes in it by escaping them, truncates
        'the string if it exceeds lngLength
        'Strip carriage returns

        Dim j As Int16

        value = value.Trim

        'ensure that value is not zero length and not longer than maxlength
        If lngLength > 0 And value.Length > lngLength Then value = TruncateString(value, lngLength)

        ' Line breaks and tabs become spaces before the loop strips control characters, so words
        ' stay separated. For example, "a" CR LF "b" becomes "a  b". Truncation happens earlier,
        ' and removing characters 0 to 31 can only shorten the text further.
        value = value.Replace(ControlChars.Cr, " ")
        value = value.Replace(ControlChars.Lf, " ")
        value = value.Replace(ControlChars.Tab, " ")
        For j = 0 To 31
            'use chr(0) .. chr(31) and remove
            value = value.Replace(Chr(j), "")
        Next

        Return "'" & value.Replace("'", "''") & "'"
    End Function


    ''' <summary>
    ''' Will return a substring of value having length lngLength or less
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="lngLength"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TruncateString(ByVal value As String, ByVal lngLength As Integer) As String
        'take a string and make sure that it is no longer than lngLength characters
        If value.Length > lngLength Then
            ' lngLength must not be negative, or Substring raises.
            value = value.Substring(0, lngLength)
        End If
        Return value
    End Function

    Public Shared Function CleanMYOBAccounts(ByVal value As String) As String
        On Error Resume Next
        Dim account As String

        Dim outputstring As String

        Dim strProcessed As String
        Dim values() As String
        Dim item As String
        'get rid of any spares and put the rest into an array
        strProcessed = value
        outputstring = ""
        values = SafeSplit(strProcessed, ",")

        'go through the array and call CleanMYOBAccount for each element
        For Each item In values

            ' Blank or rejected accounts are dropped, and the rest are joined with ", ". For
            ' example, "1-100, abc" gives "1-100".
            account = CleanMYOBAccount(item)
            If account.Length > 0 Then
                If outputstring.Length > 0 Then
                    outputstring = outputstring & ", "
                End If

                outputstring = outputstring & account
            End If
        Next
        On Error GoTo 0
        Return outputstring

    End Function

    Public Shared Function CleanMYOBAccount(ByVal value As String) As String
        ' On Error Resume Next lets a short value through. Substring(0, 6) raises when fewer than
        ' six characters remain, so that assignment is skipped and the whole trimmed text is kept
        ' ("123" stays "123"). Longer values are cut to six characters before the character check,
        ' so characters past the sixth are never tested.
        On Error Resume Next

        Dim strProcessed As String
        Dim acc As String
        Dim j As Integer
        Dim status As Boolean

        strProcessed = value
        strProcessed = strProcessed.Trim()
        strProcessed = strProcessed.Replace(ControlChars.CrLf, "")  'Strip carriage returns
        strProcessed = strProcessed.Replace(ControlChars.Lf, "")
        strProcessed = strProcessed.Replace(ControlChars.Cr, "")

        'Only take up to the first six characters
        strProcessed = strProcessed.Substring(0, 6).Trim
        'allow minus sign in as well
        status = True 'assume it's valid
        For j = 0 To strProcessed.Length - 1
            acc = strProcessed.Substring(j, 1)
            If "0123456789-".IndexOf(acc) < 0 Then
                status = False
            End If
            If Not status Then
                Exit For
            End If
        Next

        If Not status Then
            strProcessed = ""
        End If
        On Error GoTo 0
        CleanMYOBAccount = strProcessed
    End Function

    ''' <summary>
    '''   Compare two version strings
    ''' </summary>
    ''' <param name="strVersion1">
    ''' The first version string
    ''' </param>
    ''' <param name="strVersion2">
    ''' The second version string
    ''' </param>
    ''' <returns>
    ''' If the versions are the same, zero is returned. If the first
    ''' version is less than the second, -1 is returned. If the first version is greater
    ''' than the second, +1 is returned.
    ''' </returns>
    ''' <remarks></remarks>
    ''' <example>
    '''   '   result: 0
    '''   result = ValidationWrapper.CompareVersionString("0", "0")
    ''' 
    '''   '   result: 0
    '''   result = ValidationWrapper.CompareVersionString("2.0.1", "2.0.1")
    ''' 
    '''   '   result: -1
    '''   result = ValidationWrapper.CompareVersionString("2.0.1", "2.1.0")
    ''' 
    '''   '   result: -1
    '''   result = ValidationWrapper.CompareVersionString("2.0.1", "2.0.1.1")
    ''' 
    '''   '   result: -1
    '''   result = ValidationWrapper.CompareVersionString("1.9.1", "2.0.1")
    ''' 
    '''   '   result: -1
    '''   result = ValidationWrapper.CompareVersionString("2.0.1", "2.0.b")
    ''' 
    '''   '   result: +1
    '''   result = ValidationWrapper.CompareVersionString("2.1.0", "2.0.1")
    '''   
    '''   '   result: +1
    '''   result = ValidationWrapper.CompareVersionString("2.0.1.1", "2.0.1")
    ''' 
    '''   '   result: +1
    '''   result = ValidationWrapper.CompareVersionString("2.0", "1.9.1")
    ''' 
    '''   '   result: +1
    '''   result = ValidationWrapper.CompareVersionString("2.0.b", "2.0.1")
    ''' </example>
    Public Shared Function CompareVersionString(ByVal strVersion1 As String, ByVal strVersion2 As String) As Int32
        Try
            Dim parts1() As String = SafeSplit(strVersion1, ".")
            Dim parts2() As String = SafeSplit(strVersion2, ".")
            Dim part1 As String
            Dim part2 As String
            Dim val1 As Double
            Dim val2 As Double
            Dim lower1 As Int32 = parts1.GetLowerBound(0)
            Dim upper1 As Int32 = parts1.GetUpperBound(0)
            Dim lower2 As Int32 = parts2.GetLowerBound(0)
            Dim upper2 As Int32 = parts2.GetUpperBound(0)
            Dim count1 As Int32 = upper1 - lower1 + 1
            Dim count2 As Int32 = upper2 - lower2 + 1
            Dim smallerCount As Int32 = count1
            Dim intLoop As Int32
            Dim result As Int32 = 0

            ' smallerCount is the number of parts compared pairwise. Parts beyond it only matter
            ' when every compared pair is equal.
            If count1 < count2 Then smallerCount = count1 Else smallerCount = count2

            For intLoop = 1 To smallerCount
                part1 = parts1(intLoop + lower1 - 1)
                part2 = parts2(intLoop + lower2 - 1)

                ' Parts compare numerically only when both are numeric, so "10" > "9" and "01"
                ' equals "1". Otherwise they compare as text, which puts "1" before "b".
                If IsNumeric(part1) And IsNumeric(part2) Then
                    'do the numeric compare
                    val1 = ValidationWrapper.SafeDouble(part1)
                    val2 = ValidationWrapper.SafeDouble(part2)

                    If (val1 < val2) Then
                        result = -1
                    ElseIf (val2 < val1) Then
                        result = +1
                    Else
                        result = 0
                    End If

                Else
                    'do the string compare
                    If (part1 < part2) Then
                        result = -1
                    ElseIf (part2 < part1) Then
                        result = 1
                    Else
                        result = 0
                    End If

                End If

                If (result <> 0) Then Exit For
            Next

            ' When all shared parts are equal, the version with more parts is greater, so "2.0" <
            ' "2.0.0".
            If (result = 0) Then
                If count1 < count2 Then
                    result = -1
                ElseIf count2 < count1 Then
                    result = +1
                Else
                    result = 0
                End If
            End If

            Return result

        Catch ex As Exception
            'Do nothing
        End Try

        ' Reached only after an exception, for example Nothing input, which reports the versions
        ' as equal.
        Return 0

    End Function

    Public Shared Function StringBeginsWith(ByVal strSource As String, ByVal strPrefix As String) As Boolean


        Dim intPrefixLen As Int32 = strPrefix.Length

        If intPrefixLen <= strSource.Length Then

            ' The third argument makes the comparison ignore case. A Nothing argument raises to
            ' the caller.
            Return (String.Compare(strSource.Substring(0, intPrefixLen), strPrefix, True) = 0)

        Else
            Return False

        End If

    End Function

#End Region

#Region " Date Manipulation Methods "
    '------------------------------------------------------------------------------
    ' Function:     DateToInt32
    '
    ' Description:  Converts a date to an Int32 which is a handy representation
    '               for sorting and comparisons for equality.  
    '
    ' Parameters:   varDate - Date to be converted.
    '               
    ' Returns:      Int32 representation of date.
    '------------------------------------------------------------------------------
    Public Shared Function DateToInt32(ByVal varDate As Date) As Int32
        ' Int drops the time of day, so any two times on the same day map to the same number.
        Return CInt(Int(varDate.ToOADate))
    End Function


#End Region

#Region " Email Manipulation "

    Public Shared Function ParseDomainFromEmail(ByVal strEmail As String) As String
        'Takes an email address returns the domain part of the address

        Dim counter As Int32

        ' Addresses at these domains yield "", so a non-empty result is always a domain outside
        ' this list. Matching ignores case.
        Dim arrFreeEmailDomains() As String = {"aapt.net.au",
                                               "bigpond.com",
                                               "bigpond.net.au",
                                               "chariot.net.au",
                                               "gmail.com",
                                               "hotmail.com",
                                               "icloud.com",
                                               "iinet.net.au",
                                               "live.com",
                                               "live.com.au",
                                               "optusnet.com.au",
                                               "outlook.com",
                                               "outlook.com.au",
                                               "westnet.com.au",
                                               "yahoo.com",
                                               "yahoo.com.au",
                                               "yahoo.co.nz",
                                               "y7mail.com"}

        Try
            If strEmail IsNot Nothing AndAlso strEmail.Length > 0 Then
                counter = strEmail.IndexOf("@")
                ' With no "@", IndexOf gives -1 and Substring(0) returns the whole string as the
                ' domain.
                ParseDomainFromEmail = strEmail.Substring(counter + 1)
            Else
                ParseDomainFromEmail = ""
            End If

            For Each item In arrFreeEmailDomains
                If String.Compare(ParseDomainFromEmail, item, True) = 0 Then
                    ParseDomainFromEmail = ""
                    Exit For
                End If
            Next item
            
        Catch ex As Exception
            ParseDomainFromEmail = ""
        End Try

    End Function

#End Region

#Region " Encryption Supporting Functions "

    Public Shared Function GetBaseURL(ByVal strURL As String) As String
        'Takes a url as a string and returns the part of it before the path,
        'i.e. the scheme and the host

        Dim FirstPartofCommand As Int32 = 0
        Dim SecondPartOfCommand As Int32 = 0
        Dim strResult As String = ""

        FirstPartofCommand = strURL.IndexOf("://")

        If FirstPartofCommand > 0 Then FirstPartofCommand += 3 Else FirstPartofCommand = 0

        If SecondPartOfCommand <= 0 Then SecondPartOfCommand = strURL.IndexOf("/", FirstPartofCommand)

        If SecondPartOfCommand <= 0 Then SecondPartOfCommand = strURL.IndexOf("?", FirstPartofCommand)

        If SecondPartOfCommand > 0 Then
            strResult = strURL.Substring(0, SecondPartOfCommand)
        ElseIf FirstPartofCommand > 0 Then
            strResult = strURL
        End If

        Return strResult

    End Function

    Public Shared Function AppendUrl(ByVal strBaseURL As String, ByVal strSecondURL As String) As String
        Dim FinalURL As String = ""

        If strSecondURL IsNot Nothing AndAlso strSecondURL.Length > 0 Then
            ' Only one leading "~", "/" or "\" is dropped. "~/page" therefore appends "/page". No
            ' separator is added between the parts, so the base decides whether a "/" sits between
            ' them.
            If strSecondURL.Substring(0, 1) = "~" OrElse _
                strSecondURL.Substring(0, 1) = "/" OrElse _
                strSecondURL.Substring(0, 1) = "\" Then

                FinalURL = strBaseURL & strSecondURL.Substring(1)
            Else
                FinalURL = strBaseURL & strSecondURL
            End If
        Else
            FinalURL = strBaseURL
        End If

        Return FinalURL

    End Function

    Public Shared Function GetUserNameFromEmail(ByVal strEmail As String) As String
        'Takes an email address and returns the username part of it

        Dim counter As Int32 = 0
        Dim strResult As String = ""

        Try
            counter = strEmail.IndexOf("@")
            If counter >= 0 Then
                ' Input with no "@" gives "".
                strResult = strEmail.Substring(0, counter)
            Else
                strResult = ""
            End If
        Catch ex As Exception
            strResult = ""
        End Try

        Return strResult
    End Function

    Public Shared Function GALTAREXFilterDateTime(ByVal objDate As Date) As String
        ' e.g. datetime'2007-12-03T07:19:47.24'
        Dim strString As New StringBuilder(30)
        strString.Append("datetime'")
        ' T and the dot are escaped so they appear literally. fff gives three digits of
        ' milliseconds.
        strString.Append(objDate.ToString("yyyy-MM-dd\THH:mm:ss\.fff"))
        strString.Append("'")
        Return strString.ToString
    End Function

    Public Shared Function GALTAREXFilterStartDateTime(ByVal objDate As Date) As String
        ' e.g. datetime'2007-12-03T07:19:47.24'
        Dim strString As New StringBuilder(30)
        strString.Append("datetime'")
        strString.Append(objDate.ToString("yyyy-MM-dd"))
        strString.Append("T00:00:00'")
        Return strString.ToString
    End Function

    Public Shared Function GALTAREXFilterEndDateTime(ByVal objDate As Date) As String
        ' e.g. datetime'2007-12-03T07:19:47.24'
        Dim strString As New StringBuilder(30)
        strString.Append("datetime'")
        strString.Append(objDate.ToString("yyyy-MM-dd"))
        ' A time later than 23:59:59 on that day falls outside this bound.
        strString.Append("T23:59:59'")
        Return strString.ToString
    End Function

    Public Shared Function SafeHtmlString(ByVal strText As String) As String

        If strText IsNot Nothing AndAlso strText.Length > 0 Then
            strText = strText.Replace("<", "&lt;")
            strText = strText.Replace(">", "&gt;")
            ' Angle brackets are escaped first so the inserted <br /> tags are not escaped
            ' themselves. Only the CR LF pair is converted; a lone LF or CR is left unchanged.
            strText = strText.Replace(ControlChars.CrLf, "<br />")
        Else
            strText = ""
        End If

        Return strText

    End Function

#End Region

End Class
