''' <summary>
''' Stands for the accounting web services the product calls (Xero identity and API, GALTAREX
''' local server, cloud and OAuth, the access-code deposit service and the latest-version file):
''' one loopback HTTP program answering from the data set beside it. Started as
''' "MelbeTia.WebServices.StandIn.exe PORT [DATAFILE]"; it ends on a request to /shutdown or when
''' the process that started it ends.
''' </summary>
Public Module Program

    Private m_objListener As HttpListener
    Private m_objData As JObject
    Private m_strBaseURL As String

    ''' <summary>The data set: organisations, company files, accounts and the latest version.</summary>
    Public ReadOnly Property Data As JObject
        Get
            Return m_objData
        End Get
    End Property

    ''' <summary>"http://127.0.0.1:PORT", the address every returned link is built on.</summary>
    Public ReadOnly Property BaseURL As String
        Get
            Return m_strBaseURL
        End Get
    End Property

    Public Function Main(ByVal strArgs() As String) As Integer
        Dim intPort As Integer
        Dim strDataFile As String
        Dim objContext As HttpListenerContext

        If strArgs.Length = 0 OrElse Not Integer.TryParse(strArgs(0), intPort) Then
            Console.Error.WriteLine("usage: MelbeTia.WebServices.StandIn.exe PORT [DATAFILE]")
            Return 2
        End If
        strDataFile = If(strArgs.Length > 1, strArgs(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MelbeTia.WebServices.StandIn.json"))
        m_objData = JObject.Parse(File.ReadAllText(strDataFile))
        m_strBaseURL = "http://127.0.0.1:" & CStr(intPort)

        m_objListener = New HttpListener
        m_objListener.Prefixes.Add(m_strBaseURL & "/")
        m_objListener.Prefixes.Add("http://localhost:" & CStr(intPort) & "/")
        m_objListener.Start()
        WatchParent()
        Console.WriteLine("listening on " & m_strBaseURL & "/")

        Do While m_objListener.IsListening
            Try
                objContext = m_objListener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Try
                Handle(objContext)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                Try
                    Reply(objContext, 500, "text/plain", ex.Message)
                Catch
                End Try
            End Try
        Loop
        Return 0
    End Function

    ''' <summary>Stops the listener once the parent process is gone.</summary>
    Private Sub WatchParent()
        Dim intParent As Integer
        Dim strStat As String

        Try
            strStat = File.ReadAllText("/proc/self/stat")
            intParent = CInt(strStat.Substring(strStat.LastIndexOf(")"c) + 2).Split(" "c)(1))
        Catch ex As Exception
            Exit Sub
        End Try
        Dim objThread As New Threading.Thread(
            Sub()
                Do While Directory.Exists("/proc/" & CStr(intParent))
                    Threading.Thread.Sleep(1000)
                Loop
                m_objListener.Stop()
            End Sub)
        objThread.IsBackground = True
        objThread.Start()
    End Sub

    Private Sub Handle(ByVal objContext As HttpListenerContext)
        Dim strPath As String = objContext.Request.Url.AbsolutePath.ToLower()

        Console.WriteLine(objContext.Request.HttpMethod & " " & objContext.Request.Url.PathAndQuery)
        Select Case True
            Case strPath = "/shutdown"
                Reply(objContext, 200, "text/plain", "stopping")
                m_objListener.Stop()
            Case strPath = "/version.txt"
                Reply(objContext, 200, "text/plain", CStr(m_objData("LatestVersion")))
            Case strPath.StartsWith("/api/")
                Identity.HandleDeposit(objContext, strPath.Substring(5))
            Case strPath.StartsWith("/xero/identity/") OrElse strPath.StartsWith("/galtarex/oauth2/")
                Identity.HandleIdentity(objContext, strPath)
            Case strPath.StartsWith("/xero/")
                Xero.Handle(objContext, strPath.Substring(5))
            Case strPath.StartsWith("/accountright")
                GALTAREX.Handle(objContext, objContext.Request.Url.AbsolutePath.Substring(13))
            Case Else
                Reply(objContext, 404, "text/plain", "Not found")
        End Select
    End Sub

    Public Sub Reply(ByVal objContext As HttpListenerContext, ByVal intStatus As Integer, ByVal strContentType As String, ByVal strBody As String)
        Dim bytBody() As Byte = Encoding.UTF8.GetBytes(If(strBody, ""))

        With objContext.Response
            .StatusCode = intStatus
            If bytBody.Length > 0 Then .ContentType = strContentType & "; charset=utf-8"
            .ContentLength64 = bytBody.Length
            .OutputStream.Write(bytBody, 0, bytBody.Length)
            .OutputStream.Close()
        End With
    End Sub

    ''' <summary>The fields of an "a=1&amp;b=2" text, unescaped.</summary>
    Public Function ParseForm(ByVal strText As String) As Dictionary(Of String, String)
        Dim objFields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim intPos As Integer

        For Each strPair As String In If(strText, "").TrimStart("?"c).Split("&"c)
            If strPair.Length = 0 Then Continue For
            intPos = strPair.IndexOf("="c)
            If intPos < 0 Then intPos = strPair.Length : strPair &= "="
            objFields(Unescape(strPair.Substring(0, intPos))) = Unescape(strPair.Substring(intPos + 1))
        Next
        Return objFields
    End Function

    Public Function ReadForm(ByVal objRequest As HttpListenerRequest) As Dictionary(Of String, String)
        Using objReader As New StreamReader(objRequest.InputStream)
            Return ParseForm(objReader.ReadToEnd())
        End Using
    End Function

    Private Function Unescape(ByVal strText As String) As String
        Return Uri.UnescapeDataString(strText.Replace("+", " "))
    End Function

    ''' <summary>A fresh opaque value for codes and tokens.</summary>
    Public Function NewSecret() As String
        Return Guid.NewGuid().ToString("N") & Guid.NewGuid().ToString("N")
    End Function

End Module
