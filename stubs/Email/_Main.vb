' The shortest start of MelbeTia.Email.exe, the product's e-mail sender, which is missing from the
' repository: EmailWrapper.SendMail starts it with the path of the message file it wrote; the file
' is read back with EmailWrapper.ReadFile and the message handed on to the mail stand-in (MailDrop).

Public Module _Main

    <System.STAThread()>
    Public Sub Main(ByVal strArgs() As String)

        'Declarations
        Dim objEmail As New MelbeTia.Core.EmailWrapper

        'Read the message file and hand the message on
        If strArgs.Length > 0 Then
            objEmail.ReadFile(strArgs(0))
            MailDrop.Send(objEmail)
        End If

    End Sub

End Module
