Public Module _Main

  <STAThread()> _
  Sub Main(strArgs() As String)

    Dim sy_bCleanRegistry As Boolean

    Dim sy_strSwicthType As String = ""
    Dim sy_strSwitchArgument As String = ""

    ' Surrounding quotes are stripped. The first two characters are the switch, and text from
    ' index 3 on is its argument.
    For Each strArg As String In strArgs
      If strArg.Length > 0 AndAlso strArg.Substring(0, 1) = Chr(34) Then strArg = strArg.Substring(1)
      If strArg.Length > 0 AndAlso strArg.Substring(strArg.Length - 1, 1) = Chr(34) Then strArg = strArg.Substring(0, strArg.Length - 1)
      Try
        If strArg.Length >= 2 Then sy_strSwicthType = strArg.Substring(0, 2).Trim

      Catch ex As Exception
      End Try
      Try
        If strArg.Length >= 3 Then sy_strSwitchArgument = strArg.Substring(3).Trim

      Catch ex As Exception
      End Try

      Select Case sy_strSwicthType

        ' Comparison is case-sensitive, so "/R" does not match.
        Case "-r", "\r", "/r"
          sy_bCleanRegistry = True

      End Select

    Next

    If sy_bCleanRegistry = False Then
      ' Shift, Alt or Ctrl held alone at startup also requests cleaning. A combination of these
      ' keys does not match.
      sy_bCleanRegistry = Control.ModifierKeys = Keys.Shift Or Control.ModifierKeys = Keys.Alt Or Control.ModifierKeys = Keys.Control

    End If

    Dim cLauncher As New LauncherProcess()

    cLauncher.LaunchInstallation(Not sy_bCleanRegistry)

  End Sub

End Module
