Imports MelbeTia.Processes

Public Enum SystemOptionsDialogModeEnum
    SetSystemEditionsOptions = 0
    SetAdditionalModulesOptions
    UnsetAdditionalModulesOptions
End Enum

Public Module _Main

    Public Sub Main(ByVal strArgs() As String)
        'Load the forms

        Dim fMain As FormMain
        Dim blnPasswordOK As Boolean
        Dim strArg As String
        Dim strSwitch As String = ""
        Dim strParam As String = ""
        Dim strDefaultTab As String = ""
        Dim blnPasswordNeeded As Boolean = True

        ' Each switch overwrites the earlier value, so the last -p or -t on the line wins.
        For Each strArg In strArgs
            strSwitch = ""
            strParam = ""

            'If first char is a double quote, trim it
            If strArg.Length > 0 AndAlso strArg.Substring(0, 1) = Chr(34) Then        ' if first character is a double quote
                strArg = strArg.Substring(1)                    ' then chop it off
            End If

            'If last char is a double quote, trim it
            If strArg.Length > 0 AndAlso strArg.Substring(strArg.Length - 1, 1) = Chr(34) Then        ' if last character is a double quote
                strArg = strArg.Substring(0, strArg.Length - 1)                 ' then chop it off
            End If

            ' The switch is the first two characters and the parameter starts at index 3, so "/p
            ' secret" gives "/p" and "secret" and the separator is skipped.
            Try
                If strArg.Length >= 2 Then
                    strSwitch = strArg.Substring(0, 2).Trim
                End If
            Catch ex As Exception
            End Try

            Try
                If strArg.Length >= 3 Then
                    strParam = strArg.Substring(3).Trim
                End If
            Catch ex As Exception
            End Try

            If strSwitch = "-p" _
            OrElse strSwitch = "\p" _
            OrElse strSwitch = "/p" Then
                blnPasswordOK = PasswordProcesses.CheckSystemPassword(strParam)
                ' A password given on the command line is never prompted for again, even when it
                ' fails the check.
                blnPasswordNeeded = False
            ElseIf strSwitch = "-t" _
                OrElse strSwitch = "\t" _
                OrElse strSwitch = "/t" Then
                strDefaultTab = strParam
            End If

        Next

        ' No password switch was given, so prompt for the system password
        If blnPasswordNeeded Then
            blnPasswordOK = PasswordProcesses.PromptForSystemPassword("")
        End If

        ' Without a correct password the program ends and no window is shown.
        If blnPasswordOK Then
            fMain = New FormMain
            fMain.DefaultTab = strDefaultTab
            fMain.ShowDialog()
        End If

    End Sub

End Module
