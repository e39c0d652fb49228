' Answers questions about the host Windows platform and clock through Environment, IntPtr and
' direct calls into kernel32 and shlwapi. Each shared function stands alone, with no shared state.
' Any failure, such as a missing API, becomes False or, for the clock, the local current time.
Imports System.Runtime.InteropServices
Public Class OperatingSystemWrapper

    ''' <summary>
    ''' Feature codes passed to IsOS; only the any-server, terminal-client and terminal-server codes
    ''' are used below.
    ''' </summary>
    Private Const IS_OS_ANYSERVER As Integer = 29
    Private Const IS_OS_TERMINALCLIENT As Integer = 14
    Private Const IS_OS_TERMINALREMOTEADMIN As Integer = 15
    Private Const IS_OS_TERMINALSERVER As Integer = 24
    Private Const IS_OS_PERSONALTERMINALSERVER As Integer = 25

    ''' <summary>
    ''' Sequential layout with eight 16-bit fields in this order matches what GetSystemTime fills,
    ''' so the fields must not be reordered or widened.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SYSTEMTIME
        Public wYear As Short
        Public wMonth As Short
        Public wDayOfWeek As Short
        Public wDay As Short
        Public wHour As Short
        Public wMinute As Short
        Public wSecond As Short
        Public wMilliseconds As Short
    End Structure

    Private Declare Function IsOS Lib "shlwapi.dll" (ByVal intOS As Integer) As Integer

    Private Declare Function IsWow64Process Lib "Kernel32" (ByVal hProc As IntPtr, ByRef bWow64Process As Integer) As Integer

    Private Declare Sub APIGetSystemTime Lib "Kernel32" Alias "GetSystemTime" (ByRef lpSystemTime As SYSTEMTIME)

    ''' <summary>
    ''' Reports the bitness of the current process from pointer size, so a 32-bit process on 64-bit
    ''' Windows returns False here.
    ''' </summary>
    Public Shared Function Is64Bit() As Boolean

        If IntPtr.Size = 4 Then
            'Running on 32 bit system
            Return False
        ElseIf IntPtr.Size = 8 Then
            'Running on 64 bit system
            Return True
        Else
            Return False
        End If

    End Function

    Public Shared Function IsWow64Bit() As Boolean
        Dim objVersion_System As Version
        Dim intReturn As Integer
        Dim bolIsWow64Process As Integer

        Try
            'Return false if OS version is < windows XP.

            objVersion_System = Environment.OSVersion.Version()

            ' Versions 5.1 and later call the API; for example 5.2 or 6.1 qualify, while 5.0
            ' returns False without calling it.
            If (objVersion_System.Major > 5) OrElse ( _
                (objVersion_System.Major = 5) And (objVersion_System.Minor >= 1) _
            ) Then

                intReturn = IsWow64Process(Diagnostics.Process.GetCurrentProcess().Handle, bolIsWow64Process)

                If intReturn <> 0 Then
                    ' The API succeeded, so the flag it wrote decides the result: 1 means a 32-bit
                    ' process running under 64-bit emulation.
                    Return bolIsWow64Process = 1
                Else
                    Return False
                End If

            Else
                'Prior to windows 5.1 (XP) there was no 64.

                'Not really sure here.
                'The ability to run 64bit was around alot earlier than xp.
                'But believe it is desktop version, in which it was not common to 
                'run 32 bit at that time.
                Return False

            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function IsWindows7() As Boolean
        Dim objVersion_System As Version

        Try
            objVersion_System = Environment.OSVersion.Version()


            ' Only version 6.1 exactly counts; 6.0 or 6.2 return False.
            If (objVersion_System.Major = 6) And (objVersion_System.Minor = 1) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function GetSystemTime() As Date
        Dim objSystemTime As New SYSTEMTIME

        Try
            APIGetSystemTime(objSystemTime)

            ' GetSystemTime gives UTC, but the Date is built with unspecified kind and without
            ' milliseconds, and the fallback Date.Now is local time.
            Return New Date(objSystemTime.wYear, objSystemTime.wMonth, objSystemTime.wDay, objSystemTime.wHour, objSystemTime.wMinute, objSystemTime.wSecond)
        Catch ex As Exception
            Return Date.Now
        End Try
    End Function

    Public Shared Function IsTerminalServer() As Boolean

        Try

            ' All three IsOS checks must return exactly 1, and AndAlso stops at the first one that
            ' does not.
            If IsOS(IS_OS_ANYSERVER) = 1 AndAlso IsOS(IS_OS_TERMINALCLIENT) = 1 AndAlso IsOS(IS_OS_TERMINALSERVER) = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
