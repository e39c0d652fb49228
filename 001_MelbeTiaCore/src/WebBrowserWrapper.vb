' Opens a URL by trying up to four launch stages in turn: the user's chosen https handler, the
' registered http open command, explorer.exe, then shell-executing the URL itself. Each stage runs
' only while myProcess is still Nothing, and each stage catches its own exceptions and resets
' myProcess, so any failure simply passes control to the next stage. The boolean result reports
' only whether some stage handed back a process object.
Imports Microsoft.Win32

Public Class WebBrowserWrapper

    ''' <summary>
    ''' The private constructor blocks instantiation, so the class is used only through the shared
    ''' OpenUrl.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Function OpenUrl(ByVal strURL As String) As Boolean
        Dim myProcess As System.Diagnostics.Process = Nothing
        Dim strDefaultBrowser As String = ""
        Dim strTemp As String = ""
        Dim nQuotePosStart As Integer
        Dim nQuotePosEnd As Integer

        Try
            If (strURL.IndexOf("://") <= 0) Then
                strURL = "http://" & strURL
            End If
        Catch ex As Exception
        End Try

        Try
            ' Doubles each embedded quote so the URL can be wrapped in quotes as a single argument
            ' below; for example, a"b becomes a""b. The last stage undoes this.
            strURL = strURL.Replace("""", """""")
        Catch ex As Exception
        End Try

        'Try opening HTTP to get which browser is the default
        '====================================================
        Try
            ' myProcess starts as Nothing, so this first stage always runs.
            If (myProcess Is Nothing) Then
                Dim regKey As RegistryKey
                ' If the key or the ProgID value is missing, the following call throws, and the
                ' Catch falls through to the next stage.
                regKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\Shell\Associations\UrlAssociations\https\UserChoice", RegistryKeyPermissionCheck.ReadSubTree, System.Security.AccessControl.RegistryRights.ExecuteKey)
                strDefaultBrowser = regKey.GetValue("ProgID").ToString
                regKey.Close()
                If (Not (strDefaultBrowser Is Nothing) AndAlso strDefaultBrowser.Length > 0) Then
                    ' The default value of the ProgID's open command, read through
                    ' GetValue(Nothing), is the full command line whose quoted executable path is
                    ' extracted below.
                    regKey = Registry.ClassesRoot.OpenSubKey(strDefaultBrowser & "\shell\open\command", RegistryKeyPermissionCheck.ReadSubTree, System.Security.AccessControl.RegistryRights.ExecuteKey)
                    strTemp = regKey.GetValue(Nothing).ToString
                    regKey.Close()
                End If
                If (Not (strTemp Is Nothing) And strTemp.Length > 0) Then
                    ' Keeps only the first quoted segment, without its quotes. Example: a quote at
                    ' index 0 and the next at 11 give Substring(1, 10).
                    nQuotePosStart = strTemp.IndexOf(""""c)
                    nQuotePosEnd = strTemp.IndexOf(""""c, nQuotePosStart + 1)
                    ' With no quote in the command line, both IndexOf calls give -1 and the length
                    ' is -1, so Substring throws and the next stage is tried.
                    strTemp = strTemp.Substring(nQuotePosStart + 1, nQuotePosEnd - nQuotePosStart - 1)
                    myProcess = System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo() With {
                        .CreateNoWindow = False,
                        .UseShellExecute = True,
                        .FileName = strTemp,
                        .Arguments = """" & strURL & """",
                        .WindowStyle = System.Diagnostics.ProcessWindowStyle.Maximized
                        })
                End If
            End If
        Catch ex As Exception
            ' Clears any partial result so the next stage runs.
            myProcess = Nothing
        End Try

        'Try opening HTTP directly
        '=========================
        Try
            If (myProcess Is Nothing) Then
                Dim regKey As RegistryKey
                ' Falls back to the machine-wide command registered for the http scheme and parses
                ' its command line the same way as the first stage.
                regKey = Registry.ClassesRoot.OpenSubKey("http\shell\open\command", RegistryKeyPermissionCheck.ReadSubTree, System.Security.AccessControl.RegistryRights.ExecuteKey)
                strTemp = regKey.GetValue(Nothing).ToString
                regKey.Close()
                If (Not (strTemp Is Nothing) And strTemp.Length > 0) Then
                    nQuotePosStart = strTemp.IndexOf(""""c)
                    nQuotePosEnd = strTemp.IndexOf(""""c, nQuotePosStart + 1)
                    strTemp = strTemp.Substring(nQuotePosStart + 1, nQuotePosEnd - nQuotePosStart - 1)
                    myProcess = System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo() With {
                        .CreateNoWindow = False,
                        .UseShellExecute = True,
                        .FileName = strTemp,
                        .Arguments = """" & strURL & """",
                        .WindowStyle = System.Diagnostics.ProcessWindowStyle.Maximized
                        })
                End If
            End If
        Catch ex As Exception
            myProcess = Nothing
        End Try

        'Try opening URL through explorer
        '================================
        Try
            If (myProcess Is Nothing) Then
                myProcess = System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo() With {
                        .CreateNoWindow = False,
                        .UseShellExecute = True,
                        .FileName = "explorer.exe",
                        .Arguments = """" & strURL & """",
                        .WindowStyle = System.Diagnostics.ProcessWindowStyle.Maximized
                        })
            End If
        Catch ex As Exception
            myProcess = Nothing
        End Try

        'Try opening URL directly
        '========================
        Try
            If (myProcess Is Nothing) Then
                ' The Replace restores the original quotes, because FileName is passed without the
                ' surrounding quotes that the earlier stages add.
                myProcess = System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo() With {
                    .CreateNoWindow = False,
                    .UseShellExecute = True,
                    .Verb = "Open",
                    .FileName = strURL.Replace("""""", """"),
                    .WindowStyle = System.Diagnostics.ProcessWindowStyle.Maximized
                        })
            End If
        Catch ex As Exception
            myProcess = Nothing
        End Try

        ' False only when every stage threw or left myProcess Nothing.
        Return (Not (myProcess Is Nothing))
    End Function

End Class
