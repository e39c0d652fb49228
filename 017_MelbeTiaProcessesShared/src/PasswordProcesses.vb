' Checks the administrator password against a fixed constant, either by direct comparison or
' through a password dialog given that constant and an optional alternate password. The dialog
' route returns False when the dialog cannot be created, configured or shown.
Option Explicit On
Option Compare Binary

Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core.Dialogs

Public Class PasswordProcesses

Const LOCAL_PASSWORD As String = "<system-password>"

    Public Shared Function CheckSystemPassword(ByVal strSystemPassword As String) As Boolean

        ' Option Compare Binary makes this match case-sensitive.
        Return (strSystemPassword = LOCAL_PASSWORD)


    End Function
    Public Shared Function PromptForSystemPassword(Optional ByVal strAlternatePassword As String = "") As Boolean

        Dim pdSystemPassword As PasswordDialog
        Dim blnPassword As Boolean

        blnPassword = False


        On Error Resume Next
        pdSystemPassword = New PasswordDialog
        If Err.Number <> 0 Then Return False

        pdSystemPassword.Icon = ResourcesHandler.GetApplicationIcon
        ' The icon step's errors are cleared here, so only a failure while setting either password
        ' ends the prompt with False.
        Err.Clear()
        pdSystemPassword.Password = LOCAL_PASSWORD
        pdSystemPassword.AlternatePassword = strAlternatePassword
        If Err.Number <> 0 Then Return False
        pdSystemPassword.Instructions = "The following functionality is password protected.  " _
                & "Please enter the " & ActiveAppSpace.Singleton.InitialisationOptions.ProductName & " Administrator Password."

        Err.Clear()
        pdSystemPassword.ShowDialog()
        If Err.Number <> 0 Then
            pdSystemPassword.Dispose()
            Return False
        End If

        ' The prompt passes only when DialogResult is zero, which is DialogResult.None in Windows
        ' Forms; any other result gives False.
        blnPassword = (pdSystemPassword.DialogResult = 0)
        pdSystemPassword.Dispose()
        pdSystemPassword = Nothing

        Return blnPassword

    End Function

End Class
