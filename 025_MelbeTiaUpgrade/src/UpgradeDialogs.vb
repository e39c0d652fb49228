''' <summary>
''' Shows the old-installation picker in software-upgrade mode and returns the chosen path; an empty
''' string stands for cancel or failure.
''' </summary>
Public Class UpgradeDialogs

    Public Shared Function ShowSelectOldInstallationForm() As String
        ' Opens the picker with no path filled in.
        Return ShowSelectOldInstallationForm("")
    End Function

    Public Shared Function ShowSelectOldInstallationForm(ByVal strPath As String) As String
        Try
            Dim frm As New FormSelectOldInstallation
            frm.Mode = UpgradeModeEnum.UpgradeSoftware
            frm.Path = strPath
            frm.ShowDialog()
            ' Only an OK result returns the path, which the user may have edited in the form.
            If frm.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK Then
                Return frm.Path
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class
