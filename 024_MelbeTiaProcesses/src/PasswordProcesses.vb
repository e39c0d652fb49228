' Shared helpers that decide whether the user may use password-protected functions. One compares a
' string with the fixed local administrator password. Another shows a PasswordDialog given that
' password and an optional alternate. The third gates editing of a locked budget version. A dialog
' check counts as passed only when the dialog closes with OK.
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources

Public Class PasswordProcesses

    ' Do not change this ... backdoor administrator password to be used while troubleshooting differing systems!
    Private Const LOCAL_PASSWORD As String = "08acc09"

    Public Sub New()
        ' Static Methods Only
    End Sub

    Public Shared Function CheckSystemPassword(strSystemPassword As String) As Boolean
        ' Plain string equality with the fixed constant; no dialog is shown.
        Return (strSystemPassword = LOCAL_PASSWORD)
    End Function

    Public Shared Function PromptForSystemPassword(Optional strAlternatePassword As String = "") As Boolean
        ' Errors are skipped, so a failure before the OK check leaves the result False and the
        ' user is refused instead of receiving an exception.
        On Error Resume Next

        Dim bolSuccessful As Boolean = False
        Dim dlgGetPassword As PasswordDialog

        dlgGetPassword = New PasswordDialog

        dlgGetPassword.Icon = ResourcesHandler.GetApplicationIcon()

        ' This is the default password to edit database connections and also upgrade
        ' Later this will be replaced by Connection/Upgrade License
        ' For now, it is just used by MYOB so we can check database connections
        dlgGetPassword.Password = LOCAL_PASSWORD
        ' The default empty string is passed straight through when the caller supplies no
        ' alternate.
        dlgGetPassword.AlternatePassword = strAlternatePassword

        dlgGetPassword.Instructions = "The following functionality is password protected.  Please enter the " & Data.Configuration.ActiveAppSpace.Singleton.InitialisationOptions.ProductName & " Administrator Password."

        dlgGetPassword.ShowDialog()
        ' Cancelling or closing the dialog gives any result other than OK, and so returns False.
        bolSuccessful = (dlgGetPassword.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK)

        dlgGetPassword = Nothing

        Return bolSuccessful

    End Function

    Public Shared Function ValidateVersionPassword(objVersion As Data.Workspace.Version, bolAllowEditWithoutPassword As Boolean) As Boolean
        On Error Resume Next

        Dim bolSuccessful As Boolean = False
        Dim dlgGetPassword As PasswordDialog

        ' An unlocked version is True. A locked version already unlocked in this session is True
        ' without a prompt. A locked version with a password prompts. A locked version with no
        ' password returns bolAllowEditWithoutPassword.
        If objVersion.Locked Then
            If objVersion.UnlockedManually Then
                bolSuccessful = True
            Else
                ' Prompt for password
                If objVersion.UnlockPassword.Length > 0 Then
                    dlgGetPassword = New PasswordDialog
                    dlgGetPassword.Icon = ResourcesHandler.GetApplicationIcon()
                    dlgGetPassword.Password = objVersion.UnlockPassword
                    dlgGetPassword.Instructions = "The '" & objVersion.VersionName & "' budget has been protected with a password to prevent unauthorised editing.   Please enter the required password."
                    dlgGetPassword.ShowDialog()

                    bolSuccessful = (dlgGetPassword.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK)
                    If bolSuccessful Then
                        ' Recording the unlock means later calls for this version object skip the
                        ' prompt.
                        objVersion.UnlockedManually = True
                    End If
                ElseIf bolAllowEditWithoutPassword Then
                    bolSuccessful = True
                Else
                    bolSuccessful = False
                End If
            End If
        Else
            bolSuccessful = True
        End If

        Return bolSuccessful
    End Function

End Class
