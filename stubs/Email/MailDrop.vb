' Stands in for the mail system the e-mail sender hands its messages to, which can't be had here.
' Each message is left in a folder of its own under the folder that the MELBETIA_MAIL_FOLDER
' environment variable names (default: "MelbeTia Mail" in the temporary folder): message.txt with
' its To, CC, BCC, Subject and body, and a copy of each attached file.

Public Module MailDrop

    Public Sub Send(ByVal objEmail As MelbeTia.Core.EmailWrapper)

        'Declarations
        Dim strMailFolder As String = Environment.GetEnvironmentVariable("MELBETIA_MAIL_FOLDER")
        Dim strMessageFolder As String
        Dim strAttachment As String

        'Make the message's own folder
        If String.IsNullOrEmpty(strMailFolder) Then strMailFolder = Path.Combine(Path.GetTempPath(), "MelbeTia Mail")
        strMessageFolder = Path.Combine(strMailFolder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fffffff"))
        Directory.CreateDirectory(strMessageFolder)

        'Copy the attachments
        For Each strAttachment In objEmail.Attachments
            File.Copy(strAttachment, Path.Combine(strMessageFolder, MelbeTia.Core.FileSystemWrapper.GetFile(strAttachment)))
        Next

        'Write the message
        File.WriteAllText(Path.Combine(strMessageFolder, "message.txt"),
                          "To: " & objEmail.EmailTo & Environment.NewLine &
                          "CC: " & objEmail.EmailCC & Environment.NewLine &
                          "BCC: " & objEmail.EmailBCC & Environment.NewLine &
                          "Subject: " & objEmail.Subject & Environment.NewLine &
                          Environment.NewLine & objEmail.Body & Environment.NewLine)

    End Sub

End Module
