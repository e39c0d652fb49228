''' <summary>
''' Makes sure a Desktop folder exists under config\systemprofile beneath both System32 and SysWOW64
''' in the Windows folder. Each is handled only when that system folder is present and the Desktop
''' folder is missing. On Error Resume Next lets any failure pass without notice, and an empty
''' Windows folder path skips both.
''' </summary>
Public Class AutoUploadProcessor

    Public Shared Sub CreateAutoUploadFolders()
        On Error Resume Next

        Dim strWindowsFolder As String
        Dim strFolder As String

        strWindowsFolder = Core.FileSystemWrapper.SafeFolder(Core.FileSystemWrapper.GetWindowsFolder)

        If strWindowsFolder.Length > 0 Then
            If Core.FileSystemWrapper.FolderExists(strWindowsFolder & "System32\") = True Then
                strFolder = strWindowsFolder & "System32\config\systemprofile\Desktop\"

                If Core.FileSystemWrapper.FolderExists(strFolder) = False Then
                    Call Core.FileSystemWrapper.CreateFolder(strFolder)
                End If
            End If

            If Core.FileSystemWrapper.FolderExists(strWindowsFolder & "SysWOW64\") = True Then
                strFolder = strWindowsFolder & "SysWOW64\config\systemprofile\Desktop\"

                If Core.FileSystemWrapper.FolderExists(strFolder) = False Then
                    Call Core.FileSystemWrapper.CreateFolder(strFolder)
                End If
            End If
        End If
    End Sub

End Class
