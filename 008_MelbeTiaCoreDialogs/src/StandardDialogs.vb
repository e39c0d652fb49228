' Wraps the WinForms open-file and folder-browser dialogs in shared functions that return the
' chosen path, or an empty string on cancel or error. BrowseMYOBExePath builds on
' BrowseForFileOpen and repeats until the chosen file name matches one of the two executable-name
' constants or the user stops retrying. Option Compare Text makes those name comparisons
' case-insensitive.
Option Compare Text

Public Class StandardDialogs

  Public Const MYOB_EXE_FILENAME_1 As String = "MYOB.EXE"
  Public Const MYOB_EXE_FILENAME_2 As String = "MYOBP.EXE"

  ''' <summary>
  ''' Shows a single-selection open dialog that requires an existing file and path. The Using block
  ''' disposes the dialog, and the function returns the selected path on OK and an empty string
  ''' otherwise.
  ''' </summary>
  Public Shared Function BrowseForFileOpen(ByVal strFileName As String, ByVal strFilter As String, ByVal strTitle As String) As String
    Using objWin32Dialog As New System.Windows.Forms.OpenFileDialog

      With objWin32Dialog
        .Title = strTitle
        .FileName = strFileName
        .Filter = strFilter
        .FilterIndex = 0
        .CheckFileExists = True
        .CheckPathExists = True
        .Multiselect = False
        .SupportMultiDottedExtensions = True
        .AddExtension = True

        If (.ShowDialog() = DialogResult.OK) Then
          Return .FileName
        Else
          Return ""
        End If
      End With
    End Using

  End Function

  Public Shared Function BrowseMYOBExePath(ByVal strFileName As String) As String
    Try
      Dim strTitle As String = "Select where the MYOB Application(.exe) is located."
      Dim strFilter As String = "MYOB Application (*.exe)|MYOB.exe;MYOBP.exe|All Applications (*.exe)|*.exe|All Files (*.*)|*.*"
      Dim strMYOBExeFileName As String
      Dim blnSelectAgain As Boolean

      Do
        ' Each pass reopens the dialog at the previous choice, so a rejected file stays
        ' preselected.
        strFileName = StandardDialogs.BrowseForFileOpen(strFileName, strFilter, strTitle)
        blnSelectAgain = False
        ' An empty result means the user cancelled, which ends the loop and returns an empty
        ' string.
        If strFileName.Length > 0 Then
          strMYOBExeFileName = FileSystemWrapper.GetFile(strFileName)
          ' Because of Option Compare Text, a lower-case spelling of either constant still matches
          ' here.
          If (strMYOBExeFileName <> StandardDialogs.MYOB_EXE_FILENAME_1) AndAlso (strMYOBExeFileName <> StandardDialogs.MYOB_EXE_FILENAME_2) Then
            ' Answering No ends the loop and returns the non-matching path as the result.
            If MessageBox.Show("The MYOB EXE path selected is not a valid MYOB.EXE or MYOBP.EXE file. It must be set correctly in order to write the transactions into MYOB." & System.Environment.NewLine & System.Environment.NewLine & "Do you want to select it again ?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
              blnSelectAgain = True
            End If
          End If
        End If
      Loop While blnSelectAgain
    Catch ex As Exception
      ' Any exception, including one from FileSystemWrapper.GetFile, shows a generic message and
      ' yields an empty string.
      Call MessageBox.Show("Errors occurred selecting file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      strFileName = ""
    End Try
    Return strFileName
  End Function

  Public Shared Function BrowseForFolder(ByVal strTitle As String, ByVal strPath As String) As String
    Try
      ' A null or empty title falls back to a default description.
      If strTitle Is Nothing OrElse strTitle.Length = 0 Then
        strTitle = "Browse for Folder"
      End If
      Using objWin32Dialog As New FolderBrowserDialog
        With objWin32Dialog
          .RootFolder = System.Environment.SpecialFolder.Desktop
          .Description = strTitle
          .SelectedPath = strPath
          .ShowNewFolderButton = True
          If (.ShowDialog() = DialogResult.OK) Then
            ' The selected path is passed through FileSystemWrapper.SafeFolder before it is
            ' returned; Cancel returns an empty string.
            strPath = FileSystemWrapper.SafeFolder(.SelectedPath)
          Else
            strPath = ""
          End If
        End With
      End Using
    Catch ex As Exception
      ' Unlike the file browser, this message includes the exception's full text.
      Call MessageBox.Show("Errors occurred selecting folder." & System.Environment.NewLine & System.Environment.NewLine & ex.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      strPath = ""
    End Try
    Return strPath
  End Function

End Class
