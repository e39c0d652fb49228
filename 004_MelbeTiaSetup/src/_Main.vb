''' <summary>
''' Entry point. Parses the switch, then runs the setup stage: none Initialise, -r Run, -t Terminate.
''' </summary>
Public Module _Main

    <STAThread()> _
    Public Sub Main(ByVal strArgs() As String)
        Dim objSetupExe As New SetupExe
        Dim strKey As String = ""

        ' The key is the first two characters, e.g. "-r"; -, \ and / lead alike.
        For Each strArg As String In strArgs
            If strArg.Trim(Chr(34)).Length >= 2 Then strKey = strArg.Trim(Chr(34)).Substring(0, 2).Replace("\", "-").Replace("/", "-")
        Next

        Select Case strKey
            Case "-r"
                objSetupExe.Run()
            Case "-t"
                objSetupExe.Terminate()
            Case Else
                objSetupExe.Initialise()
        End Select

    End Sub

End Module
