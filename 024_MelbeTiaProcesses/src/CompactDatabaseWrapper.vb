' Compacts a database by running MelbeTia.Compact.exe as a hidden child process. The source,
' destination and password are passed as quoted command-line arguments. The method waits for the
' process and returns True only when the exit code is 0. Any exception, including failure to start
' the executable, returns False.
Imports System.Diagnostics
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Ribbon.Shared

Public Class CompactDatabaseWrapper

    Public Shared Function CompactDatabase(ByVal strSourcePath As String, ByVal strDestinationPath As String, ByVal strPassword As String, ByVal bolSilent As Boolean) As Boolean

        Try
            Dim objRibbonIniFile As New RibbonIniFile(AppSpaceFileSystem.GetRibbonIniFileFolder)
            Dim strFolder As String = ""

            ' The executable folder is the LocalFolder from the ribbon ini file. When that is
            ' empty, the system folder is used instead.
            If strFolder.Length = 0 Then strFolder = objRibbonIniFile.LocalFolder

            If strFolder.Length = 0 Then strFolder = AppSpaceFileSystem.GetSystemFolder()

            strFolder = FileSystemWrapper.SafeFolder(strFolder)

            Dim strExeFile As String = strFolder & "MelbeTia.Compact.exe"
            Dim strArguments As String = QuoteArgument(strSourcePath) & " " & QuoteArgument(strDestinationPath) & " " & QuoteArgument(strPassword)

            Dim objStartInfo As New ProcessStartInfo()

            objStartInfo.CreateNoWindow = True
            objStartInfo.UseShellExecute = True
            objStartInfo.FileName = strExeFile
            objStartInfo.Arguments = strArguments
            objStartInfo.WindowStyle = ProcessWindowStyle.Hidden

            Using objCompactProcess As Process = Process.Start(objStartInfo)

                ' The call blocks until the compaction finishes, so the returned result reflects
                ' the completed run.
                objCompactProcess.WaitForExit()

                Return objCompactProcess.ExitCode = 0
            End Using
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Wraps a value in double quotes by the Windows command-line parsing rules. A run of
    ''' backslashes stays literal unless a quote follows it. Before an embedded quote, the run is
    ''' doubled and one more backslash is added, so a\"b becomes "a\\\"b". Nothing becomes "".
    ''' </summary>
    Private Shared Function QuoteArgument(ByVal strValue As String) As String

        Dim objBuilder As New System.Text.StringBuilder("""")
        Dim intBackslashes As Integer = 0

        For Each chrValue As Char In If(strValue, "")
            If chrValue = "\"c Then
                intBackslashes += 1
            ElseIf chrValue = """"c Then
                objBuilder.Append("\"c, intBackslashes * 2 + 1)
                objBuilder.Append(""""c)
                intBackslashes = 0
            Else
                objBuilder.Append("\"c, intBackslashes)
                objBuilder.Append(chrValue)
                intBackslashes = 0
            End If
        Next

        ' Trailing backslashes are doubled because the closing quote comes right after them, so
        ' C:\dir\ becomes "C:\dir\\".
        objBuilder.Append("\"c, intBackslashes * 2)
        objBuilder.Append(""""c)

        Return objBuilder.ToString

    End Function

End Class
