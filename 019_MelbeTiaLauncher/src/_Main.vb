Public Module _Main

  <STAThread()> _
  Sub Main(strArgs() As String)

    Dim sy_bSuppressDefault As Boolean

    Dim sy_strSwitchType As String = ""

    ' Surrounding quotes are stripped. The first two characters are the switch.
    For Each strArg As String In strArgs
      If strArg.Length > 0 AndAlso strArg.Substring(0, 1) = Chr(34) Then strArg = strArg.Substring(1)
      If strArg.Length > 0 AndAlso strArg.Substring(strArg.Length - 1, 1) = Chr(34) Then strArg = strArg.Substring(0, strArg.Length - 1)
      Try
        If strArg.Length >= 2 Then sy_strSwitchType = strArg.Substring(0, 2).Trim

      Catch ex As Exception
      End Try

      Select Case sy_strSwitchType

        ' Comparison is case-sensitive, so "/R" does not match.
        Case "-r", "\r", "/r"
          sy_bSuppressDefault = True

      End Select

    Next

    If sy_bSuppressDefault = False Then
      ' Shift, Alt or Ctrl held alone at startup also suppresses the default. A combination of
      ' these keys does not match.
      sy_bSuppressDefault = Control.ModifierKeys = Keys.Shift Or Control.ModifierKeys = Keys.Alt Or Control.ModifierKeys = Keys.Control

    End If

    Dim cLauncher As New LauncherProcess()

    cLauncher.LaunchInstallation(Not sy_bSuppressDefault)

  End Sub

End Module
