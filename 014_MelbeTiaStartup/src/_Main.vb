''' <summary>
''' Program entry point that creates a StartupProcess and runs its startup sequence.
''' </summary>
Public Module _Main
	<System.STAThread()>
	Public Sub Main(ByVal strArgs() As String)
		Dim startup As New StartupProcess()
		startup.Start()
	End Sub
End Module
