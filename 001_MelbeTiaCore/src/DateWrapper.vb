''' <summary>
''' Shared date helpers that strip times, snap dates to day or month boundaries, compare dates by
''' calendar day, and convert to and from whole seconds since the date built by GetUnixEpochDate.
''' The private constructor prevents instances. No method keeps state, so the helpers can be called
''' in any order.
''' </summary>
Public Class DateWrapper

#Region " Constructors "

    Private Sub New()
    End Sub

#End Region

#Region " Public methods "

    Public Shared Function CompareDateOnly( _
                                           ByVal varDate1 As Date, _
                                           ByVal varDate2 As Date) As Integer

        Dim intReturnValue As Integer

        ' MinValue and MaxValue are treated as unset, so if either argument is one of them the
        ' result is -1, even for MinValue against MinValue.
        If varDate1 <> Date.MinValue AndAlso _
               varDate2 <> Date.MinValue AndAlso _
               varDate1 <> Date.MaxValue AndAlso _
               varDate2 <> Date.MaxValue Then
            ' Rebuilding from year, month and day drops the time, so 10:00 and 23:59 on the same
            ' day compare as 0.
            varDate1 = New Date(varDate1.Year, varDate1.Month, varDate1.Day)
            varDate2 = New Date(varDate2.Year, varDate2.Month, varDate2.Day)

            If varDate1 = varDate2 Then
                intReturnValue = 0
            ElseIf varDate1 > varDate2 Then
                intReturnValue = 1
            Else
                intReturnValue = -1
            End If
        Else
            'Indeterminate
            intReturnValue = -1
        End If

        Return intReturnValue

    End Function

    Public Shared Function NowNoTime() As Date
        Dim varDate As Date

        varDate = Date.Now

        Return New Date(varDate.Year, varDate.Month, varDate.Day)
    End Function

    Public Shared Function ToUnixEpochSeconds( _
                                              ByVal objDate As Date) _
                                              As Long

        ' Subtract ignores each date's Kind, so no time-zone adjustment happens here. CLng rounds
        ' half to even, so 2.5 seconds becomes 2.
        Return CLng(objDate.Subtract(GetUnixEpochDate).TotalSeconds)

    End Function

    Public Shared Function FromUnixEpochSeconds( _
                                                ByVal intSeconds As Long) _
                                                As Date

        ' Zero and negative counts, including the epoch itself, return Date.MinValue instead of a
        ' date on or before the epoch.
        If intSeconds > 0 Then
            Dim objDate As Date

            objDate = GetUnixEpochDate()

            objDate = objDate.AddSeconds(intSeconds)

            Return objDate
        Else
            Return Date.MinValue
        End If

    End Function

    Private Shared Function GetUnixEpochDate() As Date

        Return New Date(1970, 1, 1)

    End Function

    Public Shared Function RemoveTime( _
                                      ByVal varDate As Date) _
                                      As Date

        ' Subtracting TimeOfDay leaves midnight of the same day and keeps the date's Kind, which
        ' the New Date rebuilds elsewhere in this class reset.
        varDate = varDate.Subtract(varDate.TimeOfDay)

        Return varDate

    End Function

    Public Shared Function ToStartOfMonth( _
                                          ByVal varDate As Date) _
                                          As Date

        varDate = New Date(varDate.Year, varDate.Month, 1)

        Return varDate

    End Function

    Public Shared Function ToEndOfMonth( _
                                        ByVal varDate As Date) _
                                        As Date
        varDate = New Date(varDate.Year, varDate.Month, 1)
        ' For a December date, AddMonths rolls over to 1 January of the next year, and the step
        ' back then lands on 31 December 23:59:59.999.
        varDate = varDate.AddMonths(1) 'First of next month
        varDate = varDate.AddMilliseconds(-1) '1 millisecond before start of next month

        Return varDate

    End Function

    Public Shared Function ToEndOfDay( _
                                      ByVal varDate As Date) _
                                      As Date

        varDate = New Date(varDate.Year, varDate.Month, varDate.Day)
        varDate = varDate.AddDays(1) 'Midnight the start of the next day
        varDate = varDate.AddMilliseconds(-1) '1 millisecond before the of the next day

        Return varDate
    End Function

#End Region

End Class
