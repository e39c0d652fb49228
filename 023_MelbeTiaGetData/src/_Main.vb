Public Module _Main

  ''' <summary>
  ''' Office automation through COM needs a single-threaded apartment.
  ''' </summary>
  <STAThread>
  Public Sub Main(ByVal strArgs As String())

    'Declarations
    Dim strArg As String = ""
    Dim strSwitchSet As String = ""
    Dim strSwitchValue As String
    Dim bolGet As Boolean = False
    Dim bolPut As Boolean = False

    'Establish what test we need to perform and populate command line parameters
    If strArgs.Length > 0 Then

      'Loop thru arguments
      For Each strArg In strArgs

        'Remove any quotes
        If strArg.Length > 0 AndAlso strArg.Substring(0, 1) = (Chr(34)) Then
          ' Strips one surrounding double quote from each end, e.g. "/g" with quotes becomes /g.
          strArg = strArg.Substring(1)
        End If
        If strArg.Length > 0 AndAlso strArg.Substring(strArg.Length - 1, 1) = (Chr(34)) Then
          strArg = strArg.Substring(0, strArg.Length - 1)
        End If

        'Check for a '-x' (switch set) or '\x' (another switch set) or '/x' (yet another switch set)
        Try

          'Get switch set value
          If strArg.Length >= 2 Then
            ' The switch is the first two characters, so -g, \g and /g are all accepted.
            strSwitchSet = strArg.Substring(0, 2).Trim
          End If

        Catch ex As Exception

        End Try

        'Check for switch set value
        Try

          'Get switch set value
          If strArg.Length >= 3 Then
            ' The value starts after a one-character separator, e.g. /g:abc gives abc.
            strSwitchValue = strArg.Substring(3).Trim
          End If

        Catch ex As Exception

        End Try

        'Work out what the command is
        If strSwitchSet = "-g" OrElse strSwitchSet = "\g" OrElse strSwitchSet = "/g" Then
          bolGet = True
        ElseIf strSwitchSet = "-w" OrElse strSwitchSet = "\w" OrElse strSwitchSet = "/w" Then
          bolPut = True
        End If
      Next
    Else
      ' With no arguments, only upload runs; arguments that match no switch leave both flags off,
      ' so nothing runs.
      bolGet = True
      bolPut = False
    End If

    'Start process
    Dim objProcess As GetDataProcess = New GetDataProcess
    objProcess.GetData(bolGet, bolPut)
  End Sub

End Module
