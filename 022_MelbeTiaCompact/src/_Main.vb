' Runs the compactor as a console program. Main takes a source path, a destination path and an
' optional password from the command line, passes them to CompactProcessor.CompactDatabase, and
' returns the resulting enum value as the process exit code.
#Region "Options"
Option Explicit On
Option Strict On

#End Region

#Region "imports"
#End Region

Public Enum CompactDatabaseResultEnum As Integer
    Success = 0
    ''' <summary>
    ''' Members without explicit values count up from here, so BadCommandLine is &amp;H10000002,
    ''' SourceFileNotFound is &amp;H10000003 and LockFilePresent is &amp;H10000004.
    ''' </summary>
    CompactFailed = &H10000001
    BadCommandLine
    SourceFileNotFound
    LockFilePresent
    RuntimeException = &H10000099
End Enum

Public Module _Main

    <STAThread()>
    Public Function Main(ByVal strArgs() As String) As Integer
        Dim eResults As CompactDatabaseResultEnum = CompactDatabaseResultEnum.Success
        Dim strPassword As String
        Dim strSourcePath As String
        Dim strDestinationPath As String

        Try

            If strArgs.Length >= 2 And strArgs.Length <= 3 Then
                strSourcePath = strArgs(0)
                strDestinationPath = strArgs(1)

                ' With only two arguments there is no password, so an empty string is passed on.
                If strArgs.Length = 3 Then
                    strPassword = strArgs(2)
                Else
                    strPassword = ""
                End If

                eResults = CompactProcessor.CompactDatabase(strSourcePath, strDestinationPath, strPassword)
            Else
                eResults = CompactDatabaseResultEnum.BadCommandLine
            End If

        Catch ex As Exception
            ' Any unexpected exception here is reported as RuntimeException.
            eResults = CompactDatabaseResultEnum.RuntimeException
        End Try
        Return CInt(eResults)
    End Function

End Module
