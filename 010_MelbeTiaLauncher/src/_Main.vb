Imports System.Reflection

''' <summary>
''' Entry point. Parses switches, then hands off to LauncherProcess.
''' </summary>
Public Module _Main

    '----------------------------------------------------------------------------------------
    ' method : Main
    ' date   : 04.05.2011
    ' desc   : Entry point. Launches the target application.
    '----------------------------------------------------------------------------------------
    <STAThread()> _
    Public Sub Main(ByVal strArgs() As String)
        Dim objLauncher As LauncherProcess
        Dim strArg As String
        Dim strKey As String = ""
        Dim bolSuppressDefault As Boolean = False
        
        For Each strArg In strArgs
            If strArg.Length > 0 AndAlso strArg.Substring(0, 1) = Chr(34) Then
                strArg = strArg.Substring(1)
            End If
            If strArg.Length > 0 AndAlso strArg.Substring(strArg.Length - 1, 1) = Chr(34) Then
                strArg = strArg.Substring(0, strArg.Length - 1)
            End If
            
            Try
                ' The key is the first two characters, e.g. "/r".
                If strArg.Length >= 2 Then
                    strKey = strArg.Substring(0, 2).Trim
                End If
            Catch objException As Exception
                ' ignore
            End Try
            
            ' -r, \r or /r skips the remembered default, so the picker or the single installation
            ' is used.
            Select Case strKey
                Case "-r", "\r", "/r"
                    bolSuppressDefault = True
                Case Else
            End Select
        Next
        
        ' Without the switch, holding exactly one of Shift, Alt or Ctrl at start suppresses the
        ' default. Combinations such as Shift+Ctrl do not match the equality tests.
        If Not bolSuppressDefault Then
            bolSuppressDefault = Control.ModifierKeys = Keys.Shift Or Control.ModifierKeys = Keys.Alt Or Control.ModifierKeys = Keys.Control
        End If
        
        objLauncher = New LauncherProcess
        objLauncher.LaunchInstallation(Not bolSuppressDefault)
        
    End Sub
    
End Module
