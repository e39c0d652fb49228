''' <summary>
''' Stands for the web browser, which this machine lacks: started with an address, as the
''' default browser is ("MelbeTia.Browser.StandIn.exe ADDRESS"), it records the address and ends.
''' Each address is one line of the file that the MELBETIA_BROWSER_FILE environment variable
''' names (default: "MelbeTia Browser/addresses.txt" in the temporary folder).
''' </summary>
Public Module Program

    Public Function Main(ByVal strArgs() As String) As Integer
        If strArgs.Length = 0 Then Return 2
        Record(strArgs(0))
        Return 0
    End Function

    Public Sub Record(ByVal strURL As String)
        Dim strFile As String = Environment.GetEnvironmentVariable("MELBETIA_BROWSER_FILE")

        If String.IsNullOrEmpty(strFile) Then strFile = Path.Combine(Path.GetTempPath(), "MelbeTia Browser", "addresses.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(strFile))
        File.AppendAllText(strFile, strURL & Environment.NewLine)
    End Sub

End Module
