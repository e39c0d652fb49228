Imports System
Imports System.Runtime.InteropServices

''' <summary>
''' A generic performance timer class for calculating the running time of procedures
''' </summary>
Public Class PerformanceTimer
    ''' <summary>
    ''' Ticks are milliseconds since system start; declared as Integer, so readings past
    ''' Integer.MaxValue come back negative.
    ''' </summary>
    <DllImport("kernel32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function GetTickCount() As Integer
    End Function

    ''' <summary>
    ''' Raw tick readings. Every result is a difference of them, so CacheStartTime and
    ''' CacheCurrentTime must both be called, start first.
    ''' </summary>
    Private m_intStartTime As Integer
    Private m_intEndTime As Integer
    Private m_bolPaused As Boolean '*** Whether the timer is currently paused
    ''' <summary>
    ''' Zero doubles as the "not paused" marker, so calling PauseTimer again while paused keeps the
    ''' first pause start.
    ''' </summary>
    Private m_intStartPause As Integer              '*** The time when the timer entered into the paused state
    Private m_intPauseLength As Integer             '*** The duration of prior pauses

    ''' <summary>
    ''' Suspends the processor time (use when your code is cleaning up)
    ''' </summary>
    Public Sub PauseTimer()
        '*** Only set the start time if the timer isn't already paused
        If m_intStartPause = 0 Then m_intStartPause = GetTickCount()
    End Sub

    ''' <summary>
    ''' Unsuspends the processor time (use whenever your code has resumed the primary task after cleaning up)
    ''' </summary>
    Public Sub ResumeTimer()
        If Not m_intStartPause = 0 Then
            ' Closed pauses add up: pausing at 1000 and resuming at 1500 adds 500 to the total.
            ' Resuming without a pause does nothing.
            m_intPauseLength += GetTickCount() - m_intStartPause
            m_intStartPause = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns the length of time that the timer has elapsed during pauses.
    ''' </summary>
    ''' <returns></returns>
    Private Function GetCalculatedPauseLength() As Integer
        Dim intHoldLength As Integer

        '*** Calculate the total pause length
        intHoldLength = m_intPauseLength
        ' An open pause is counted up to the cached end time, not the current tick: a pause at
        ' 2000 with the end cached at 2600 adds 600.
        If m_intStartPause <> 0 Then intHoldLength += (m_intEndTime - m_intStartPause)

        '*** Return the total length of time that this timer has been paused
        Return intHoldLength
    End Function

    ''' <summary>
    '''  Records the current system time
    '''   (You should call this to define the moment of when your primary task started executing)
    '''    (So in a nutshell, the start time of a measured process)
    ''' </summary>
    ''' <remarks>Call this when the process that will be measured starts</remarks>
    Public Sub CacheStartTime()
        m_intStartTime = GetTickCount()
    End Sub

    ''' <summary>
    ''' Records the current system time
    '''   (You should call this to define the moment of when your primary task completed executing)
    '''    (So in a nutshell, the end time of a measured process)
    ''' </summary>
    ''' <remarks>Useful when you time a procedure via it's entry and exit points in the same runtime scope (ie. usually the same procedure)</remarks>
    Public Sub CacheCurrentTime()
        m_intEndTime = GetTickCount()
    End Sub

#Region "Getter Functions"
    ''' <summary>
    ''' Returns the total runtime length in milliseconds
    ''' </summary>
    ''' <returns></returns>
    Public Function GetRunningTimeMilliseconds() As Integer
        ' Active time: start 1000, end 6000 and pauses of 500 give 4500 ms.
        Return m_intEndTime - (m_intStartTime + GetCalculatedPauseLength)
    End Function

    ''' <summary>
    ''' Returns the total runtime length in seconds
    ''' </summary>
    ''' <returns></returns>
    Public Function GetRunningTimeSeconds() As Double
        ' Floating division, so 4500 ms gives 4.5 rather than 4.
        Return (m_intEndTime - (m_intStartTime + GetCalculatedPauseLength)) / 1000
    End Function

    ''' <summary>
    ''' Returns the running time in this format: 0.2222 seconds
    ''' </summary>
    ''' <returns></returns>
    Public Function GetPreciseRunningTimeString() As String
        '*** Return the running time in the requested string format
        Return GetRunningTimeSeconds().ToString("0.0000") & " seconds"
    End Function

    ''' <summary>
    ''' Returns the running time in this format: X hours, X minutes, X seconds
    ''' </summary>
    ''' <returns></returns>
    Public Function GetRunningTimeString() As String
        '*** Return the running time in the requested string format
        Return GetTimeString(m_intStartTime, m_intEndTime, GetCalculatedPauseLength)
    End Function

    ''' <summary>
    ''' Returns the remaining running time expressed as a string in this format: X hours, X minutes, X seconds
    ''' </summary>
    ''' <param name="dblPercent">The percent completion (higher percentages have less time remaining)</param>
    Public Function GetRemainingTimeString(ByVal dblPercent As Double) As String
        Dim strHold As String
        Dim intPauseLength As Integer
        Dim intRemainingTimeMS As Integer

        ' Zero progress returns an empty string instead of dividing by zero.
        If Not dblPercent = 0 Then
            intPauseLength = GetCalculatedPauseLength()
            ' Linear extrapolation: remaining time is active time divided by dblPercent, minus
            ' active time, so dblPercent is a fraction of 1. With 3000 ms active and 0.25 done:
            ' 12000 - 3000 = 9000 ms.
            intRemainingTimeMS = CInt(m_intStartTime + intPauseLength + (m_intEndTime - (m_intStartTime + intPauseLength)) * (1 / dblPercent) - m_intEndTime)
            strHold = GetTimeString(0, intRemainingTimeMS, 0)
        Else
            strHold = ""
        End If

        Return strHold
    End Function
#End Region

    ''' <summary>
    ''' Used to create a text string. Given milliseconds, it tells you the amount of time that has elapsed in this form: 0 hours, 0 minutes, 00 seconds
    '''   (So in a nutshell, you can use this in any situation)
    ''' </summary>
    ''' <param name="intStartTime">The point of the timer start</param>
    ''' <param name="intEndTime">The end point of the timer</param>
    ''' <param name="intPauseLength">The length of time the timer was paused</param>
    Private Function GetTimeString(ByVal intStartTime As Integer, ByVal intEndTime As Integer, ByVal intPauseLength As Integer) As String
        ' The span is held in whole seconds as a 32-bit integer.
        Dim intSeconds As Integer
        Dim intMinutes As Integer
        Dim intHours As Integer
        Dim intHold As Integer
        Dim strHold As String

        '*** Calculate the seconds - we use a 32-bit integer so long spans fit
        intSeconds = CInt(Int((intEndTime - (intStartTime + intPauseLength)) / 1000))

        '*** Calculate the time expressed in minutes and hours
        intHold = intSeconds Mod 60
        ' For 3725 seconds: remainder 5, minutes (3720 \ 60) Mod 60 = 2, hours 1. Integer division
        ' binds tighter than Mod.
        intMinutes = (intSeconds - intHold) \ 60 Mod 60
        intHours = ((((intSeconds - intHold) - (intMinutes * 60)) \ 60) \ 60)

        '*** Put the remainder of the time in seconds
        strHold = ""
        If intHours > 0 Then strHold = strHold & intHours & " hours "
        If intMinutes > 0 Then strHold = strHold & intMinutes & " minutes "
        ' Remainders of 0 or 1 second are left out, so 61 seconds reads "1 minutes".
        If intHold >= 2 Then strHold = strHold & intHold & " seconds "
        ' Any span with no hours, no minutes and under 2 seconds, including zero or negative
        ' spans, reads "1 second".
        If intHours <= 0 And intMinutes <= 0 And intHold < 2 Then strHold = "1 second "

        ' Trim drops the space that each part leaves at its end.
        Return strHold.Trim
    End Function
End Class
