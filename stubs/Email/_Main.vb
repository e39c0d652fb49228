' The shortest start of MelbeTia.Email.exe, the product's e-mail sender, which is missing from the
' repository: EmailWrapper.SendMail starts it with the path of the message file it wrote; the file
' is read back with EmailWrapper.ReadFile and the message handed on to the mail stand-in (MailDrop).
' A missing message file or attachment is reported on the error stream (exit code 1); nothing is written then.

Public Module _Main

    <System.STAThread()>
    Public Sub Main(ByVal strArgs() As String)

        'Declarations
        Dim objEmail As New MelbeTia.Core.EmailWrapper
        Dim strMissing As String

        'Read the message file and hand the message on, unless a file is missing
        If strArgs.Length > 0 Then
            objEmail.ReadFile(strArgs(0))
            strMissing = {strArgs(0)}.Concat(objEmail.Attachments).FirstOrDefault(Function(f) Not File.Exists(f))
            If strMissing IsNot Nothing Then
                Console.Error.WriteLine("File not found: " & strMissing)
                Environment.ExitCode = 1
            Else
                MailDrop.Send(objEmail)
            End If
        End If

    End Sub

End Module
