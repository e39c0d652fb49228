Imports System.IO
Imports Microsoft.VisualBasic.Strings
Imports System
Imports System.Diagnostics

''' <summary>
''' A (non-instantiable) class that allows a developer to use shell commands.
''' </summary>
''' <remarks>There is no reason for this class to be instantiated, so the developer should
''' not do so.  Instead, simply call its methods directly.</remarks>
Public Class ShellWrapper

    ''' <summary>Opens a given URL in the default browser.</summary>
    ''' <param name="strFile">The file to be opened.  This can be an Internet URL, a link to a file on the user's computer, etc.</param>
    ''' <returns><b>True</b> if the procedure was called; <b>False</b> if a problem occurred.</returns>
    Public Shared Function OpenFile(ByVal strFile As String) As Boolean
        '*** Variables
        Dim objProcess As Process = Nothing              '*** The process that will be run

        '*** Makes the path safe for the shell (admittedly, this may be unnecessary)
        Try
            ' Embedded quotes are doubled because the path is wrapped in quotes as an argument to
            ' explorer.exe below. A Nothing path throws here, and the step is skipped.
            strFile = strFile.Replace("""", """""")
        Catch ex As Exception

        End Try

        '*** Builds the object's starting information
        '*** Tries to use explorer.exe
        Try
            ' First attempt: hand the quoted path to explorer.exe. The second attempt runs only if
            ' this one threw or gave no Process.
            If (objProcess Is Nothing) Then
                '*** Create a process, based on the above information
                objProcess = Process.Start(New ProcessStartInfo() With {
                    .CreateNoWindow = False,
                    .UseShellExecute = True,
                    .FileName = "explorer.exe",
                    .Arguments = """" & strFile & """",
                    .WindowStyle = ProcessWindowStyle.Maximized
                })
            End If
        Catch ex As Exception
            '*** No handling
        End Try

        '*** Try passing off the file to the shell and letting it choose a program.
        Try
            If (objProcess Is Nothing) Then
                ' Fallback: let the shell open the path with its associated program. Process.Start
                ' returns Nothing when no new process is started, and that also counts as failure.
                objProcess = Process.Start(New ProcessStartInfo() With {
                    .CreateNoWindow = False,
                    .UseShellExecute = True,
                    .Verb = "Open",
                    .FileName = strFile.Replace("""""", """"),
                    .WindowStyle = ProcessWindowStyle.Maximized
                })
            End If
        Catch ex As Exception
            '*** No handling
        End Try

        '*** Return True if we emerged successfully
        Dim blnStarted As Boolean = Not objProcess Is Nothing
        If blnStarted Then objProcess.Dispose()
        Return blnStarted
    End Function
End Class
