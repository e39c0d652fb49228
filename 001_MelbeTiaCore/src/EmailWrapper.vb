''' <summary>
''' Provides a wrapper object that allows MelbeTia applications to send e-mails through the e-mail sender program.
''' </summary>
''' <remarks></remarks>
Public Class EmailWrapper
#Region "Variables"
    '*** Background variables for properties
    Private m_strEmailTo As String = ""
    Private m_strEmailCC As String = ""
    Private m_strEmailBCC As String = ""
    Private m_strSubject As String = ""
    Private m_strBody As String = ""
    ''' <summary>
    ''' Starts empty rather than Nothing so that WriteFile can loop over it. The Attachment getter
    ''' returns "" while the list is empty.
    ''' </summary>
    Private m_strAttachments() As String = {}
#End Region

    ''' <summary>
    ''' Sends an e-mail
    ''' </summary>
    Public Sub SendMail(ByVal bolWait As Boolean)
        ' The message reaches the sender program through this temporary file, which is not deleted
        ' here.
        Dim strTempFileName As String = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetTempFolder) & FileSystemWrapper.GetTempFileName()
        Dim strExe As String
        ' The sender program must sit in EXECUTING_ASSEMBLY_PATH when that is set, and otherwise
        ' in the folder of this assembly.
        If _Constants.EXECUTING_ASSEMBLY_PATH.Length > 0 Then
            strExe = FileSystemWrapper.SafeFolder(_Constants.EXECUTING_ASSEMBLY_PATH) & "MelbeTia.Email.exe"
        Else
            strExe = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder(System.Reflection.Assembly.GetExecutingAssembly.Location)) & "MelbeTia.Email.exe"
        End If

        ' WriteFile swallows its errors, so the sender is started even when the file could not be
        ' written.
        WriteFile(strTempFileName)

        ' Both paths are quoted so that spaces survive. With bolWait True, this call blocks until
        ' the sender exits.
        Shell("""" & strExe & """ """ & strTempFileName & """", AppWinStyle.NormalFocus, bolWait)
    End Sub

    ''' <summary>
    ''' Reads the email configuration file into the Email object.
    ''' </summary>
    Public Sub ReadFile(ByVal strFileName As String)
        Dim objInputStream As System.IO.FileStream = Nothing      '*** The file stream
        Dim objEncoding As System.Text.UTF8Encoding = Nothing     '*** The encoding
        Dim bytByteContent() As Byte                    '*** The data to read from the file
        Dim strLines() As String                        '*** The string data split by newline characters
        Dim strLine As String                           '*** A separate group of data from the email configuration file
        Dim intLoop As Integer                          '*** A loop variable

        Try
            '*** Set to defaults
            m_strEmailTo = ""
            m_strEmailCC = ""
            m_strEmailBCC = ""
            m_strAttachments = {}
            m_strSubject = ""
            m_strBody = ""

            If FileSystemWrapper.FileExists(strFileName) Then
                '*** Use an encoding that can support both ANSI and Unicode data 
                objEncoding = New System.Text.UTF8Encoding

                '*** Create a new filestream to read the file
                objInputStream = New System.IO.FileStream(strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)

                '*** Go to the beginning of the stream and read the length of it
                objInputStream.Seek(0, System.IO.SeekOrigin.Begin)
                ' A zero-length file gives an empty buffer and an empty string.
                ReDim bytByteContent(objInputStream.Length - 1)
                objInputStream.Read(bytByteContent, 0, bytByteContent.Length)

                '*** Spool the data to the email object by newline
                strLines = ValidationWrapper.SafeSplit(objEncoding.GetString(bytByteContent), System.Environment.NewLine)
                ' Fixed line layout shared with WriteFile: To, CC, BCC, attachments joined by ";",
                ' subject, then the body on the remaining lines.
                If strLines.Length > 0 Then m_strEmailTo = strLines(0).Trim
                If strLines.Length > 1 Then m_strEmailCC = strLines(1).Trim
                If strLines.Length > 2 Then m_strEmailBCC = strLines(2).Trim
                If strLines.Length > 3 Then m_strAttachments = ValidationWrapper.SafeSplit(strLines(3).Trim, ";")
                If strLines.Length > 4 Then m_strSubject = strLines(4).Trim()

                m_strBody = ""
                For intLoop = 5 To strLines.GetUpperBound(0)
                    strLine = strLines(intLoop)
                    If intLoop > 5 Then m_strBody &= System.Environment.NewLine
                    m_strBody &= strLine
                Next
            End If
        Catch ex As Exception
            '*** No handling
        End Try

        Try
            If (Not objInputStream Is Nothing) Then
                objInputStream.Close()
            End If
            objInputStream = Nothing
        Catch ex As Exception
            '*** No handling
        End Try
    End Sub

    ''' <summary>
    ''' Writes the Email object's data to a file.
    ''' </summary>
    Public Sub WriteFile(ByVal strFileName As String)
        Dim objOutputStream As System.IO.FileStream = Nothing     '*** The file stream
        Dim objEncoding As System.Text.UTF8Encoding = Nothing     '*** The encoding
        Dim bytByteContent() As Byte                    '*** The data to write into the file
        Dim strAddIn As String                          '*** A separate attachment to write into the file
        Dim intLoopAddin As Integer                     '*** An attachment loop variable

        Try
            '*** Create a blank email configuration file
            FileSystemWrapper.DeleteFile(strFileName)

            '*** Use an encoding that can support both ANSI and Unicode data 
            objEncoding = New System.Text.UTF8Encoding

            '*** Create a new filestream to write the string to the file
            objOutputStream = New System.IO.FileStream(strFileName, System.IO.FileMode.CreateNew, System.IO.FileAccess.Write)

            '*** Store the variables with line breaks in between
            bytByteContent = objEncoding.GetBytes(m_strEmailTo & System.Environment.NewLine)
            ' Each field ends in a line break and is identified only by its position. A line break
            ' inside To, CC, BCC or the subject shifts every later field.
            objOutputStream.Write(bytByteContent, 0, bytByteContent.Length)
            bytByteContent = objEncoding.GetBytes(m_strEmailCC & System.Environment.NewLine)
            objOutputStream.Write(bytByteContent, 0, bytByteContent.Length)
            bytByteContent = objEncoding.GetBytes(m_strEmailBCC & System.Environment.NewLine)
            objOutputStream.Write(bytByteContent, 0, bytByteContent.Length)

            ' Attachments share one line separated by ";", matching the split in ReadFile, so a
            ' path containing ";" reads back as two. With no attachments an empty line is still
            ' written, keeping the subject on line five.
            For intLoopAddin = 0 To m_strAttachments.Length - 1
                If intLoopAddin > 0 Then
                    bytByteContent = objEncoding.GetBytes(";")
                    objOutputStream.Write(bytByteContent, 0, bytByteContent.Length)
                End If

                strAddIn = m_strAttachments(intLoopAddin)
                bytByteContent = objEncoding.GetBytes(strAddIn)
                objOutputStream.Write(bytByteContent, 0, bytByteContent.Length)
            Next
            bytByteContent = objEncoding.GetBytes(System.Environment.NewLine)
            objOutputStream.Write(bytByteContent, 0, bytByteContent.Length)

            bytByteContent = objEncoding.GetBytes(m_strSubject & System.Environment.NewLine)
            objOutputStream.Write(bytByteContent, 0, bytByteContent.Length)

            ' The body goes last because ReadFile takes every line from the sixth on as the body.
            bytByteContent = objEncoding.GetBytes(m_strBody & System.Environment.NewLine)
            objOutputStream.Write(bytByteContent, 0, bytByteContent.Length)
            objOutputStream.Flush()

        Catch ex As Exception
            '*** No handling
        End Try

        Try
            If (Not objOutputStream Is Nothing) Then
                objOutputStream.Close()
            End If
            objOutputStream = Nothing
        Catch ex As Exception
            '*** No handling
        End Try
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Gets or sets the list of addresses to which an e-mail is sent
    ''' </summary>
    Public Property EmailTo() As String
        Get
            Return m_strEmailTo
        End Get
        Set(ByVal Value As String)
            m_strEmailTo = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the list of email addresses to copy
    ''' </summary>
    Public Property EmailCC() As String
        Get
            Return m_strEmailCC
        End Get
        Set(ByVal Value As String)
            m_strEmailCC = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the list of email addresses to blind-copy
    ''' </summary>
    Public Property EmailBCC() As String
        Get
            Return m_strEmailBCC
        End Get
        Set(ByVal Value As String)
            m_strEmailBCC = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the subject line of the e-mail
    ''' </summary>
    Public Property Subject() As String
        Get
            Return m_strSubject
        End Get
        Set(ByVal Value As String)
            m_strSubject = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the body of the e-mail
    ''' </summary>
    Public Property Body() As String
        Get
            Return m_strBody
        End Get
        Set(ByVal Value As String)
            m_strBody = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the first attachment to include with this email
    ''' </summary>
    Public Property Attachment() As String
        Get
            If m_strAttachments.Length = 0 Then Return ""
            Return m_strAttachments(0)
        End Get
        Set(ByVal Value As String)
            ' Replaces the whole list with this single attachment.
            m_strAttachments = New String() {Value}
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the list of attachments to include with this email
    ''' </summary>
    Public Property Attachments() As String()
        Get
            Return m_strAttachments
        End Get
        Set(ByVal Value As String())
            ' A Nothing array makes the attachment loop in WriteFile throw, so the file ends after
            ' the BCC line.
            m_strAttachments = Value
        End Set
    End Property
#End Region
End Class
