' Finds the startup workbook in the application's system folder and opens it in Excel. The lookup
' tries the binary, macro-enabled and legacy file names in that order. The public launch methods
' start it as a separate process, trying Excel directly first and then the shell's default handler
' for the file. A second routine can instead open the workbook read-only in the running Excel
' instance.
Imports MelbeTia.Core
Imports MelbeTia.Core.Excel
Imports MelbeTia.Core.Ado
Imports MelbeTia.Data.Configuration
Imports Microsoft.Office.Interop.Excel
Imports System.Reflection

Public Class StartupWorkbook
    Private Const STARTUP_FILE_NAME_XLSB As String = "Startup.xlsb"
    Private Const STARTUP_FILE_NAME_XLSM As String = "Startup.xlsm"
    Private Const STARTUP_FILE_NAME_XLS As String = "Startup.xls"

    Public Function LaunchStartupXls() As Boolean
        Dim strStartupXls As String = GetStartupPath()
        Return LaunchStartupXls(strStartupXls)
    End Function
    ''' <summary>
    ''' Returns False for a Nothing or empty path without trying to start anything.
    ''' </summary>
    Public Function LaunchStartupXls(strStartupXls As String) As Boolean
        If strStartupXls IsNot Nothing AndAlso _
           strStartupXls.Length > 0 Then
            Return LaunchStartupXls_Process(strStartupXls)
        End If
        Return False
    End Function
    Private Function LaunchStartupXls_Workbook(strStartupXls As String) As Boolean
        Dim xlApp As Microsoft.Office.Interop.Excel.Application
        Try
            xlApp = ExcelApplication.Current
            If xlApp IsNot Nothing Then
                ' UpdateLinks is False and ReadOnly is True. The result is True only if Open hands
                ' back a workbook object, and any exception yields False.
                Return xlApp.Workbooks.Open(strStartupXls, _
                                            False, True, _
                                            Missing.Value, Missing.Value, Missing.Value, Missing.Value, _
                                            Missing.Value, Missing.Value, Missing.Value, _
                                            Missing.Value, Missing.Value, Missing.Value, _
                                            Missing.Value, Missing.Value _
                                            ) IsNot Nothing
            End If
        Catch exDelete As Exception
        End Try
        Return False
    End Function
    Private Function LaunchStartupXls_Process(strStartupXls As String) As Boolean
        Dim procExcel As Process = Nothing
        If procExcel Is Nothing Then
            Try
                ' The first attempt runs excel.exe with the quoted path after the /x switch.
                ' Quoting keeps paths that contain spaces as a single argument.
                procExcel = Process.Start( _
                            New ProcessStartInfo With {.WindowStyle = ProcessWindowStyle.Maximized, _
                                                      .CreateNoWindow = False, _
                                                      .UseShellExecute = True, _
                                                      .FileName = "excel.exe", _
                                                      .Arguments = "/x """ & strStartupXls & """"} _
                                              )
            Catch ex As Exception
            End Try
        End If

        If procExcel Is Nothing Then
            Try
                ' This is reached only if the first attempt threw or returned no process. It uses
                ' the Open verb on the file itself, so Windows picks the application registered
                ' for the extension.
                procExcel = Process.Start( _
                            New ProcessStartInfo With {.WindowStyle = ProcessWindowStyle.Maximized, _
                                                      .CreateNoWindow = False, _
                                                      .UseShellExecute = True, _
                                                      .Verb = "Open", _
                                                      .FileName = strStartupXls} _
                                              )
            Catch ex As Exception
            End Try
        End If
        If procExcel Is Nothing Then Return False
        ' Disposing releases only this object's handle to the process; the started application
        ' keeps running. True means some attempt returned a Process object.
        procExcel.Dispose()
        Return True
    End Function

    Public Shared Function GetStartupPath() As String
        Dim strStartupPath As String = ""
        Dim strStartupXls As String
        Dim strSystemFolder As String
        Try
            strSystemFolder = AppSpaceFileSystem.GetSystemFolder
            ' The first existing file wins. If only Startup.xlsm exists, the xlsb check fails and
            ' the path is reset, then xlsm matches and the loop exits.
            For Each strStartupXls In New String() {STARTUP_FILE_NAME_XLSB, _
                                                   STARTUP_FILE_NAME_XLSM, _
                                                   STARTUP_FILE_NAME_XLS}
                strStartupPath = FileSystemWrapper.SafeFolder(strSystemFolder) & strStartupXls
                If FileSystemWrapper.FileExists(strStartupPath) Then
                    Exit For
                Else
                    ' The reset makes the method return an empty string when none of the three
                    ' files exists.
                    strStartupPath = ""
                End If
            Next
        Catch exPath As Exception
            strStartupPath = ""
        End Try
        Return strStartupPath
    End Function
End Class
